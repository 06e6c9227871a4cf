' Checks that the workbook's only drawing anchor matches the answer's first anchor in picture fill
' colour and reflection effect. VerifyInner fetches the two-cell anchors for sheet argument 0 from
' both documents and requires exactly one in the work copy. It then hands the pair to IsSameAs.
' IsSameAs walks picture, shape properties, solid fill and effect list in turn, and fails on the
' first part that is missing or differs.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet

Public Class Verifier1_16_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'ユーザー解答済みの場合、および未解答の場合をチェックする。
        Dim workDraw As IEnumerable(Of TwoCellAnchor) = WorkDocument.GetTwoCellAncor(0, False)
        ' Zero anchors and two or more anchors both fail, so an extra picture added by the user
        ' rejects the answer.
        If workDraw Is Nothing _
            OrElse workDraw.Count <> 1 Then
            Return False
        End If

        Dim answerDraws As IEnumerable(Of TwoCellAnchor) = AnswerDocument.GetTwoCellAncor(0, False)

        ' Only the first answer anchor serves as the reference.
        Dim answerTwoCellAnchor As TwoCellAnchor = answerDraws(0)
        Dim workTwoCellAnchor As TwoCellAnchor = workDraw(0)
        If Not IsSameAs(workTwoCellAnchor, answerTwoCellAnchor) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 比較処理
    ''' </summary>
    Private Function IsSameAs(ByVal arg0 As TwoCellAnchor, ByVal arg1 As TwoCellAnchor) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        End If
        If arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If
        Dim pic0 As Drawing.Spreadsheet.Picture = arg0.Elements(Of Drawing.Spreadsheet.Picture).FirstOrDefault()
        Dim pic1 As Drawing.Spreadsheet.Picture = arg1.Elements(Of Drawing.Spreadsheet.Picture).FirstOrDefault()
        If pic0 Is Nothing OrElse pic1 Is Nothing Then
            Return False
        End If
        Dim sp0 As Drawing.Spreadsheet.ShapeProperties = pic0.Elements(Of Drawing.Spreadsheet.ShapeProperties).FirstOrDefault()
        Dim sp1 As Drawing.Spreadsheet.ShapeProperties = pic1.Elements(Of Drawing.Spreadsheet.ShapeProperties).FirstOrDefault()
        If sp0 Is Nothing OrElse sp1 Is Nothing Then
            Return False
        End If
        Dim solid1 As SolidFill = sp0.Elements(Of SolidFill)().FirstOrDefault()
        Dim solid2 As SolidFill = sp1.Elements(Of SolidFill)().FirstOrDefault()
        If solid1 Is Nothing OrElse solid2 Is Nothing Then
            Return False
        End If
        Dim rgb1 As RgbColorModelHex = solid1.RgbColorModelHex
        Dim rgb2 As RgbColorModelHex = solid2.RgbColorModelHex
        If rgb1 Is Nothing OrElse rgb2 Is Nothing Then
            Return False
        End If
        ' The hex colour is compared as text, so a value such as FF0000 must match the answer's
        ' character for character.
        If rgb1.Val.InnerText <> rgb2.Val.InnerText Then
            Return False
        End If
        Dim effectList1 As EffectList = sp0.Elements(Of EffectList)().FirstOrDefault()
        Dim effectList2 As EffectList = sp1.Elements(Of EffectList)().FirstOrDefault()
        If effectList1 Is Nothing OrElse effectList2 Is Nothing Then
            Return False
        End If
        ' The whole reflection element is compared as serialized XML, so every attribute must be
        ' present with the same value for the check to pass.
        If effectList1.Reflection.OuterXml <> effectList2.Reflection.OuterXml Then
            Return False
        End If
        Return True
    End Function
End Class
