' Judges column widths on the second worksheet, rounding every width to a whole number, half away
' from zero, before comparing. VerifyInner requires column A to match the answer's width, and
' VerifyRealInner requires column A to round to 12. VerifyInnerMistake returns True only when
' column B does not round to 12.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_23_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 2


    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean
        Return IsSameColumnWidthCustom("A")
    End Function


    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim workCol As IXLColumn
        workCol = WorkOfficeDocument.Worksheet(SheetIndex).Column("B")

        Dim workColumnWidth As Double
        workColumnWidth = workCol.Width
        ' Rounding away from zero maps 11.5 to 12 and 12.5 to 13, so any width from 11.5 up to but
        ' not including 12.5 counts as 12.
        workColumnWidth = System.Math.Round(workColumnWidth, 0, MidpointRounding.AwayFromZero)

        Return workColumnWidth <> 12
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim workCol As IXLColumn
        workCol = WorkOfficeDocument.Worksheet(SheetIndex).Column("A")

        Dim workColumnWidth As Double
        workColumnWidth = workCol.Width
        workColumnWidth = System.Math.Round(workColumnWidth, 0, MidpointRounding.AwayFromZero)

        Return workColumnWidth = 12
    End Function


    ''' <summary>
    ''' 列幅が一致するか
    ''' </summary>
    ''' <param name="columnLetter">列名</param>
    Private Function IsSameColumnWidthCustom(ByVal columnLetter As String) As Boolean
        ' Fewer than two worksheets fails the check before either column is read.
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim workCol As IXLColumn : workCol = WorkOfficeDocument.Worksheet(SheetIndex).Column(columnLetter)
        Dim answerCol As IXLColumn : answerCol = AnswerOfficeDocument.Worksheet(SheetIndex).Column(columnLetter)

        Dim workColumnWidth As Double : workColumnWidth = workCol.Width
        Dim answerColumnWidth As Double : answerColumnWidth = answerCol.Width

        workColumnWidth = System.Math.Round(workColumnWidth, 0, MidpointRounding.AwayFromZero)
        answerColumnWidth = System.Math.Round(answerColumnWidth, 0, MidpointRounding.AwayFromZero)

        ' Because rounded values are compared, a work width of 11.71 against an answer width of
        ' 12.0 still matches.
        Return (workColumnWidth = answerColumnWidth)
    End Function
End Class
