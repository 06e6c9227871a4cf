' Passes only when the work document's settings contain no TrackRevisions element, which means
' change tracking is off. A missing Settings root fails.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-4 変更履歴の記録をオフにする
''' </summary>
Public Class Verifier4_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim settings = WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
        If settings Is Nothing Then
            'Settingsが存在しない
            Return False
        End If

        ' Only whether the element is present is tested. Its value is never read, so any
        ' TrackRevisions child fails the check.
        Dim trackRevisions = settings.Elements(Of TrackRevisions)().FirstOrDefault
        If trackRevisions IsNot Nothing Then
            'trackRevisionsが存在する
            Return False
        End If

        Return True
    End Function


End Class
