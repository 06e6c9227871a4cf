' Checks the number format of I4:I17 on the first sheet. Each cell goes through
' IsSameNumberFormat, which first compares the cell's style name with the answer's. A cell with a
' different style passes only if its built-in NumberFormatId is 10. A cell with the same style
' passes if its NumberFormatId equals the answer's or its custom format code is "0.00%".
' VerifyInnerMistake requires standard cell styles at I3, J4 and I18 around the range.
imports Zalrovan.Mos.Core
imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
imports Zalrovan.Mos.Core.SpreadsheetDocument
imports DocumentFormat.OpenXml.Spreadsheet


''' <summary>
''' 「1-11-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_11_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 0

    ''' <summary>
    ''' 正解レポートに対して不正解の操作がされているかチェックするかどうかを示すフラグを取得する
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean
        ' GetColumnNumberFromLetter is called unqualified here, unlike the XLHelper call in other
        ' verifiers.
        Dim iColumn As Integer = GetColumnNumberFromLetter("I")
        For iRow As Integer = 4 To 17
            If IsSameNumberFormat(SheetIndex, iRow, iColumn) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        '罫線を消したり、表示形式が標準以外のものがある
        If WorkDocument.IsStandardCellStyle(0, 3, "I") = False Then
            Return False

        ElseIf WorkDocument.IsStandardCellStyle(0, 4, "J") = False Then
            Return False

        ElseIf WorkDocument.IsStandardCellStyle(0, 18, "I") = False Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' 表示形式が同じか比較するロジック
    ''' </summary>
    Private Function IsSameNumberFormat(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Boolean
        ' Only the work style is tested for Nothing below. The answer style and both CellFormat
        ' objects are used directly.
        Dim wCellStyle As CellStyle = WorkDocument.GetCellStyle(sheetIndex, row, column)
        Dim aCellStyle As CellStyle = AnswerDocument.GetCellStyle(sheetIndex, row, column)

        If wCellStyle Is Nothing Then
            Return False
        End If

        Dim wCellFormat As CellFormat = WorkDocument.GetCellFormat(sheetIndex, row, column)
        Dim aCellFormat As CellFormat = AnswerDocument.GetCellFormat(sheetIndex, row, column)

        ' When the style name differs from the answer's, the result is decided by the work cell's
        ' NumberFormatId alone. A missing or unset id fails.
        If Not wCellStyle.Name.Value.Equals(aCellStyle.Name.Value) Then
            '1ページ目とは異なっているが、その形式は指定されている書式と異なっている
            If wCellFormat.NumberFormatId Is Nothing OrElse (wCellFormat.NumberFormatId.HasValue) = False Then
                Return False
            End If

            ' The id is compared as text. Built-in id 10 is the SpreadsheetML percentage format
            ' with two decimals, matching the "0.00%" accepted further down.
            If "10".Equals(wCellFormat.NumberFormatId.InnerText) Then
                Return True
            Else
                Return False
            End If
        End If

        ' Same style name and equal ids pass immediately, whatever the id is.
        If wCellFormat.NumberFormatId.Value = aCellFormat.NumberFormatId.Value Then
            Return True
        End If

        '表示形式が異なっている場合
        Dim wNumberingFormat As NumberingFormat = WorkDocument.GetNumberingFormat(wCellFormat)
        ' Ids differ, so the work cell's custom NumberingFormat is looked up. Only its exact code
        ' "0.00%" is accepted.
        If wNumberingFormat.FormatCode.Value Is Nothing Then
            Return False
        End If

        If wNumberingFormat.FormatCode.Value.Equals("0.00%") Then
            Return True
        Else
            Return False
        End If
    End Function


End Class
