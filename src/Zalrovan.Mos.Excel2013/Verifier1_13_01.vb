Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 「1-13-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_13_01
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

        'イメージデータと夏
        Dim iColumnA As Integer = GetColumnNumberFromLetter("A")
        Dim iColumnI As Integer = GetColumnNumberFromLetter("I")
        ' fromRow and toRow are both 3, so this covers the nine cells A3:I3.
        If Not (IsSameAs(3, 3, iColumnA, iColumnI)) Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        'イメージデータと夏
        Dim fromColumn As Integer = GetColumnNumberFromLetter("A")
        Dim toColumn As Integer = GetColumnNumberFromLetter("I")
        If Not (IsSameAs(2, 2, fromColumn, toColumn)) Then
            Return False
        End If
        If Not (IsSameAs(4, 4, fromColumn, toColumn)) Then
            Return False
        End If

        '冬
        fromColumn = GetColumnNumberFromLetter("J")
        ' From and to column are both J, so only cell J3 is compared.
        toColumn = GetColumnNumberFromLetter("J")
        If Not (IsSameAs(3, 3, fromColumn, toColumn)) Then
            Return False
        End If

        Return True
    End Function

    '-------------------------------------------------------------------------------------------------------------
    '
    ' イメージと夏

    Private Function IsSameAs(ByVal fromRow As Integer, ByVal toRow As Integer, ByVal fromColumn As Integer, ByVal toColumn As Integer) As Boolean

        ' Columns form the outer loop and rows the inner loop. The order affects only which cell
        ' fails first.
        For iColumn As Integer = fromColumn To toColumn
            For iRow As Integer = fromRow To toRow
                ' 文字列の配置
                Dim wAlign As Alignment = WorkDocument.GetCellAlignment(SheetIndex, iRow, iColumn)
                Dim aAlign As Alignment = AnswerDocument.GetCellAlignment(SheetIndex, iRow, iColumn)
                If Not (CompareAlignment(wAlign, aAlign)) Then
                    Return False
                End If

                ' 網掛けの色
                Dim wFill As Fill = WorkDocument.GetFill(SheetIndex, iRow, iColumn)
                Dim aFill As Fill = AnswerDocument.GetFill(SheetIndex, iRow, iColumn)
                If Not (CompareFillColor(wFill, aFill)) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    Private Function CompareAlignment(ByVal arg0 As Alignment, ByVal arg1 As Alignment) As Boolean
        ' Two missing alignments match; exactly one missing is a mismatch.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return False

        ' 水平位置
        If arg0.Horizontal IsNot Nothing AndAlso arg1.Horizontal IsNot Nothing AndAlso arg0.Horizontal.HasValue AndAlso arg1.Horizontal.HasValue Then
            If arg0.Horizontal.Value <> arg1.Horizontal.Value Then
                Return False
            End If
        End If

        Return True
    End Function

    Private Function CompareFillColor(ByVal arg0 As Fill, ByVal arg1 As Fill) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return False

        ' パターンの種類
        Dim pf0 As PatternFill = arg0.PatternFill : If pf0 Is Nothing Then Return False
        Dim pf1 As PatternFill = arg1.PatternFill : If pf1 Is Nothing Then Return False
        ' The work PatternType must be set. Its text, such as "solid", must equal the answer's.
        If pf0.PatternType Is Nothing Then Return False
        If Not pf0.PatternType.InnerText.Equals(pf1.PatternType.InnerText) Then Return False

        ' 前景色
        Dim fg0 As ForegroundColor = pf0.Descendants(Of ForegroundColor)().FirstOrDefault()
        Dim fg1 As ForegroundColor = pf1.Descendants(Of ForegroundColor)().FirstOrDefault()
        ' With matching pattern types and no foreground colour on either side, the fill counts as
        ' the same.
        If fg0 Is Nothing AndAlso fg1 Is Nothing Then Return True
        If fg0 Is Nothing OrElse fg1 Is Nothing Then Return False
        If fg0 Is Nothing Then Return False ' 発生しないはず
        ' A foreground given only by theme or index, with no Rgb, fails on either side.
        If fg0.Rgb Is Nothing Then Return False ' 発生しないはず
        If fg1 Is Nothing Then Return False ' 発生しないはず
        If fg1.Rgb Is Nothing Then Return False ' 発生しないはず
        ' The RGB hex text must match exactly, including the alpha byte and letter case.
        If Not fg0.Rgb.InnerText.Equals(fg1.Rgb.InnerText) Then Return False

        Return True
    End Function

End Class
