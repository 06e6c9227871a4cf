' Passes only when the work document has a settings part with a Settings root that contains no
' TrackRevisions element, meaning revision tracking is off in the saved file.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ②変更履歴を表示しない
''' </summary>
Public Class Verifier5_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim settings As Wordprocessing.Settings = Me.WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
        If settings Is Nothing Then
            Return False
        End If
        Dim trackRevisions As TrackRevisions = settings.Elements(Of TrackRevisions)().FirstOrDefault()
        ' Presence alone fails, whatever value the element holds.
        If trackRevisions IsNot Nothing Then
            Return False
        End If

        Return True
    End Function
End Class
