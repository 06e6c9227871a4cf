' Checks a text box found through a roman-numeral figure caption that ends in the target label,
' comparing it with the matching text box in the answer file. The two text boxes must start with
' the same character. The Drawing that encloses each one must have the same vertical reference
' frame and offset as the answer's.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_27_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '解答の検証
        Dim workTextBoxParaR = MyBase.WorkDocument.Body.Descendants(Of Paragraph).FirstOrDefault(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ROMAN[ ]?I*[ ]?ロシアンブルー"))
        If workTextBoxParaR Is Nothing Then Return False
        Dim answerTextBoxParaR = MyBase.AnswerDocument.Body.Descendants(Of Paragraph).FirstOrDefault(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ROMAN[ ]?I*[ ]?ロシアンブルー"))
        Dim workTextBoxR = workTextBoxParaR.Descendants(Of TextBoxInfo2).FirstOrDefault
        If workTextBoxR Is Nothing Then Return False
        Dim answerTextBoxR = answerTextBoxParaR.Descendants(Of TextBoxInfo2).FirstOrDefault
        ' Only the first character of each text box's text is compared, so the rest of the text
        ' may differ.
        If workTextBoxR.InnerText.Substring(0, 1).Equals(answerTextBoxR.InnerText.Substring(0, 1)) = False Then Return False
        ' Ancestors climbs from the text box content up to the Drawing that holds it, where the
        ' position elements live.
        Dim workDrawingRF = workTextBoxR.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Drawing).FirstOrDefault
        If workDrawingRF Is Nothing Then Return False
        Dim answerDrawingRF = answerTextBoxR.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Drawing).FirstOrDefault
        Dim workPositionVerticalRF = workDrawingRF.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault   '垂直位置の要素該当する部分のインスタンスを取得する
        If workPositionVerticalRF Is Nothing Then Return False
        Dim answerPositionVerticalRF = answerDrawingRF.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault   '垂直位置の要素該当する部分のインスタンスを取得する
        If MyBase.IsSameVal_OpenXmlSimpleType(workPositionVerticalRF.RelativeFrom, answerPositionVerticalRF.RelativeFrom) = False Then Return False   '基準（フレーム・段落）が一致するか比較する
        ' Only vertical placement is compared; the horizontal position is not examined.
        If MyBase.IsSameVal_OpenXmlLeafElement(workPositionVerticalRF.PositionOffset, answerPositionVerticalRF.PositionOffset) = False Then Return False  '配置（オプションのテキストボックスの座標）が一致するか比較する
        Return True
    End Function
End Class
