' Checks a row added to the table on the 商品一覧 sheet. VerifyInner compares row 45, columns A to I,
' with the answer workbook. VerifyInnerMistake returns False if any cell of row 46, A to I, holds
' a value. VerifyRealInner scans the rows of the first table's range for a single row holding the
' expected code, quantity, item, size, color and price.
Imports System.Text.RegularExpressions
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_09_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        '要件1-1: A46:I46を選択すると表の要素として行が追加されていること
        Dim columnNumberA As Integer = GetColumnNumberFromLetter("A")
        Dim columnNumberI As Integer = GetColumnNumberFromLetter("I")
        For columnNumber As Integer = columnNumberA To columnNumberI
            ' Each of the nine columns A..I in row 45 must match the answer, and the first
            ' differing cell ends the check with False.
            If Not Me.IsSameString(workSheetIndex, ansSheetIndex, 45, columnNumber, SheetIndexType.Document) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' 要件1-1に違反する場合のエラーチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim isCopiedA45TO_I45 As Boolean = False
        '行が追加されていない
        Dim columnNumberA As Integer = GetColumnNumberFromLetter("A")
        Dim columnNumberI As Integer = GetColumnNumberFromLetter("I")
        For columnNumber As Integer = columnNumberA To columnNumberI
            ' Nothing and empty cells are passed over. The first non-empty value in row 46 sets
            ' the flag and ends the scan, so text in C46 alone is enough to fail.
            If Not String.IsNullOrEmpty(Me.WorkDocument.GetCellValue(workSheetIndex, 46, columnNumber)) Then
                isCopiedA45TO_I45 = True
                Exit For
            End If
        Next
        If isCopiedA45TO_I45 Then Return False

        Return True
    End Function

    ''' <summary>
    ''' 要件1-2、要件1-3、要件1-4が成立しているかをチェックする。
    ''' </summary>
    ''' <returns>成立している場合には true/成立していない場合には false</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)

        '面データ取得
        Dim firstTable As Table = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        'テーブルが存在しない場合はNG
        If firstTable Is Nothing Then Return False
        'テーブルのデータ範囲が存在しない場合はNG
        If firstTable.Reference Is Nothing Then Return False

        '面データのデータ範囲から開始行、終了行の取得
        Dim ranges As String() = Split(firstTable.Reference, ":")
        ' The reference is split on the colon, so "A4:I46" gives "A4" and "I46". The first run of
        ' digits in each is taken, giving rows 4 and 46, and the digit strings are implicitly
        ' converted to Integer.
        Dim beginRowNumberm As Integer = Regex.Match(ranges(0), "\d+").Value
        Dim endRowNumber As Integer = Regex.Match(ranges(1), "\d+").Value

        '要件1-2、要件1-3、要件1-4が1行にすべて存在することをチェック対象とする
        Dim success As Boolean = False
        ' Both ends come straight from the table reference, so the scan also covers the header row
        ' and any totals row in that range.
        For rowNumber As Integer = beginRowNumberm To endRowNumber
            Dim checkCode As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "A")
            ' Each criterion is an exact ordinal match against the string GetCellValue returns, so
            ' a cell must yield exactly "C004", "4", "03" and so on; the later criteria are read
            ' only once the earlier ones pass.
            If Not "C004".Equals(checkCode) Then Continue For

            Dim checkQuantity As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "B")
            If Not "4".Equals(checkQuantity) Then Continue For

            Dim checkItem As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "D")
            If Not "ネクタイケース".Equals(checkItem) Then Continue For

            Dim checkSize As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "F")
            If Not "03".Equals(checkSize) Then Continue For

            Dim checkColor As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "G")
            If Not "パープル".Equals(checkColor) Then Continue For

            Dim checkPrice As String = Me.WorkDocument.GetCellValue(workSheetIndex, rowNumber, "I")
            If Not "3800".Equals(checkPrice) Then Continue For

            'いずれかの行で要件を満たす場合には処理成功とする
            success = True
            Exit For
        Next
        If Not success Then Return False

        Return True
    End Function

End Class
