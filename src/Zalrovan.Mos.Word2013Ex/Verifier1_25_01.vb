' Requires the last recorded MoveToTextMark status from the work Office manager to equal
' wdMoveToTextMarkItalic. It then requires the DoNotTrackFormatting element in the work document's
' settings to agree with the answer document. The base helper IsSameVal_OpenXmlLeafElement makes
' that comparison.
Imports Zalrovan.Mos.Core

''' <summary>アドインは追跡.されないので一度[すべての変更を反映]されること。</summary>
Public Class Verifier1_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用した書式を末尾に適用するかを指定
    ''' </summary>
    ''' <remarks>Word.WdMoveToTextMark</remarks>
    Private Const wdMoveToTextMarkItalic As Integer = 2

    Protected Overrides Function VerifyInner() As Boolean

        Dim result = MyBase.WorkOfficeManager.LastStatus.MoveToTextMark

        If Not result = wdMoveToTextMarkItalic Then Return False

        Dim workSettings = Me.WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
        If workSettings Is Nothing Then Return False
        Dim answerSettingsRoot = Me.AnswerDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings

        '書体や下線を新規入力箇所とするように設定した状態で追跡オンの設定で、文字列入力したにもかかわらず、変更履歴として記録してなかった場合、
        '<w:doNotTrackFormatting/>が存在せず、転記されないため、検証方法を変更
        'readWorkDocument and compare answerDocument

        Dim workDoNotTrackFormatting = workSettings.Elements(Of DocumentFormat.OpenXml.Wordprocessing.DoNotTrackFormatting)().FirstOrDefault()
        ' Both lookups can yield Nothing when the element is absent. The pair is handed to the
        ' base helper as is, so presence and absence are compared too.
        Dim answerDoNotTrackFormatting = answerSettingsRoot.Elements(Of DocumentFormat.OpenXml.Wordprocessing.DoNotTrackFormatting)().FirstOrDefault()

        If Not MyBase.IsSameVal_OpenXmlLeafElement(workDoNotTrackFormatting, answerDoNotTrackFormatting) Then Return False

        Return True
    End Function
End Class
