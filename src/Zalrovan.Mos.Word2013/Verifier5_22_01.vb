' Finds the caption paragraph in both documents by matching a pattern against its text, then
' compares the text box inside it with the answer's text box. The first characters of the two text
' boxes must match. The enclosing drawings must also share a vertical reference frame, with
' offsets that fall within a fixed tolerance.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_22_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overloads Overrides Function VerifyInner() As Boolean
        Dim captionPar = WorkDocument.Body.Descendants(Of Paragraph)().Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ROMAN[ ]?I*[ ]?キジトラ")).FirstOrDefault()
        If captionPar Is Nothing Then
            Return False
        End If
        Dim captionPar2 = AnswerDocument.Body.Descendants(Of Paragraph)().Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ROMAN[ ]?I*[ ]?キジトラ")).FirstOrDefault()
        Dim textBoxElement1 = captionPar.Descendants(Of TextBoxInfo2)().FirstOrDefault()
        If textBoxElement1 Is Nothing Then
            Return False
        End If
        ' Only the first character of each text box's text is compared below.
        Dim textBoxElement2 = captionPar2.Descendants(Of TextBoxInfo2)().FirstOrDefault()

        'TextBox内の文字列が付番されていること
        If Not textBoxElement1.InnerText.Substring(0, 1).Equals(textBoxElement2.InnerText.Substring(0, 1)) Then
            Return False
        End If

        '冒頭に付与されている「4.」の上下位置が同じであること（Y座標偏差1000以内）
        Dim drw1 = textBoxElement1.Ancestors(Of Drawing)().FirstOrDefault()
        If drw1 Is Nothing Then
            Return False
        End If
        Dim drw2 = textBoxElement2.Ancestors(Of Drawing)().FirstOrDefault()

        Dim vPos1 = drw1.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition)().FirstOrDefault()
        If vPos1 Is Nothing Then
            Return False
        End If
        Dim vPos2 = drw2.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(vPos1.RelativeFrom, vPos2.RelativeFrom) Then
            Return False
        End If
        Dim num1 As Integer, num2 As Integer
        ' Offsets are in EMUs. With an answer offset of 5000, work offsets from 4000 to 6000
        ' inclusive pass.
        Dim variation = 1000
        ' An offset text that is not an integer, or that falls outside the Int32 range, fails the
        ' check.
        If Not Integer.TryParse(vPos1.PositionOffset.Text, num1) Then
            Return False
        End If
        If Not Integer.TryParse(vPos2.PositionOffset.Text, num2) Then
            Return False
        End If

        If (num2 - variation) <= num1 AndAlso num1 <= (num2 + variation) Then
            'Ok
        Else
            Return False
        End If

        Return True
    End Function

End Class
