' Checks that the paragraph holding the given text has an inline content control whose text equals
' that of the one in the answer document's matching paragraph.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


Public Class Verifier2_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象テキスト
    ''' </summary>
    Const TargetText As String = "また、「秋の日の　渓谷散歩　日は落ちぬ」"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim p1 As Paragraph = MyBase.WorkDocument.GetParagraph(TargetText, True, False, True)
        If p1 Is Nothing Then Return False
        ' Only direct SdtRun children of the paragraph are examined, and only the first one; a
        ' control nested deeper is not found.
        Dim sdr1 As SdtRun = p1.Elements(Of SdtRun).FirstOrDefault
        If sdr1 Is Nothing Then Return False


        Dim p2 As Paragraph = MyBase.AnswerDocument.GetParagraph(TargetText, True, False, True)
        Dim sdr2 As SdtRun = p2.Elements(Of SdtRun).FirstOrDefault
        '比較
        Return sdr1.InnerText = sdr2.InnerText


    End Function
End Class
