' Checks three revision settings: the formatting-tracking flag must match the answer document, the
' balloon side reported by WorkOfficeManager.LastStatus must equal zero, and the work settings
' must contain both doNotTrackMoves and trackRevisions elements. The balloon side is read from the
' Office status object, not from the package. The other two checks read the settings parts.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 2-26-01 すべての変更履歴を受け入れ、変更履歴のバルーンを欄外に表示し、常時変更履歴の記録状態を維持するように設定する。
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    ' 変更履歴のバルーン(左マージン)
    Private Const wdLeftMargin As Integer = 0

    Protected Overrides Function VerifyInner() As Boolean

        ' 2-26-01 すべての変更履歴を受け入れ、変更履歴のバルーンを欄外に表示し、常時変更履歴の記録状態を維持するように設定する。
        Const SideMarginValue As Integer = 0

        Dim workSettings As Settings = MyBase.WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
        ' Only the work settings are null-checked; the answer document is expected to have a
        ' settings part.
        If workSettings Is Nothing Then
            Return False
        End If

        Dim ansSettings As Settings = MyBase.AnswerDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings

        ' FirstOrDefault gives Nothing when the element is absent, and that Nothing goes straight
        ' to the comparer.
        Dim wDoNotTrackFormatting As DoNotTrackFormatting = workSettings.Elements(Of DoNotTrackFormatting).FirstOrDefault
        Dim aDoNotTrackFormatting As DoNotTrackFormatting = ansSettings.Elements(Of DoNotTrackFormatting).FirstOrDefault
        '■すべての変更履歴を受け入れ
        If Me.IsSameVal_OpenXmlLeafElement(Of DoNotTrackFormatting)(wDoNotTrackFormatting, aDoNotTrackFormatting) = False Then
            Return False
        End If

        '■変更履歴のバルーンを欄外に表示
        If MyBase.WorkOfficeManager.LastStatus.RevisionsBalloonSide <> SideMarginValue Then
            Return False
        End If

        '■常時変更履歴の記録状態を維持
        Dim wMoves As DoNotTrackMoves = workSettings.GetFirstChild(Of DoNotTrackMoves)()
        ' Only presence is tested; the element's val attribute is not read, so any doNotTrackMoves
        ' element passes.
        If wMoves Is Nothing Then
            Return False
        End If

        ' As above, any trackRevisions element passes regardless of its value.
        Dim wRev As TrackRevisions = workSettings.GetFirstChild(Of TrackRevisions)()
        If wRev Is Nothing Then
            Return False
        End If

        Return True

    End Function
End Class
