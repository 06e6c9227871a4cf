' Compares cell borders on the first sheet with the answer. VerifyInner checks the block A3:I17.
' VerifyInnerMistake checks the cells around it (rows 2 and 18 across A to I, and J3:J17) so that
' no extra borders were drawn there. Each cell's Border is compared side by side for left, right,
' top and bottom style. Colour is then compared through GetColorIndex and the RGB text, but only
' when both sides give a colour.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 「1-14-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_14_01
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

        'イメージデータと夏の罫線
        Dim iColumnA As Integer = GetColumnNumberFromLetter("A")
        Dim iColumnI As Integer = GetColumnNumberFromLetter("I")
        Dim fromRow As Integer = 3
        Dim toRow As Integer = 17
        ' 15 rows × 9 columns = 135 cells. The first mismatching cell returns False.
        Return IsSameBorders(fromRow, toRow, iColumnA, iColumnI)

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' イメージと夏
        Dim fromColumn As Integer = GetColumnNumberFromLetter("A")
        Dim toColumn As Integer = GetColumnNumberFromLetter("I")

        ' 行：2
        Dim fromRow As Integer = 2
        Dim toRow As Integer = 2
        If IsSameBorders(fromRow, toRow, fromColumn, toColumn) = False Then
            Return False
        End If

        ' 行：18
        fromRow = 18
        toRow = 18
        If IsSameBorders(fromRow, toRow, fromColumn, toColumn) = False Then
            Return False
        End If

        '冬
        ' 行：3～17
        fromColumn = GetColumnNumberFromLetter("J")
        ' From and to column are both J, so this is the single column to the right of the block,
        ' rows 3 to 17.
        toColumn = GetColumnNumberFromLetter("J")
        fromRow = 3
        toRow = 17
        If IsSameBorders(fromRow, toRow, fromColumn, toColumn) = False Then
            Return False
        End If

        Return True
    End Function

    '-------------------------------------------------------------------------------------------------------------
    '
    ' イメージと夏

    Private Function IsSameBorders(ByVal fromRow As Integer, ByVal toRow As Integer, ByVal fromColumn As Integer, ByVal toColumn As Integer) As Boolean
        For iColumn As Integer = fromColumn To toColumn
            For iRow As Integer = fromRow To toRow
                Dim wBorder As Border = WorkDocument.GetCellBorder(SheetIndex, iRow, iColumn)
                Dim aBorder As Border = AnswerDocument.GetCellBorder(SheetIndex, iRow, iColumn)
                If Compare(wBorder, aBorder) = False Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function


    ''' <summary>
    ''' Only left, right, top and bottom are compared. Each side goes to the BorderPropertiesType
    ''' overload, which is chosen by argument type.
    ''' </summary>
    Private Function Compare(ByVal arg0 As Border, ByVal arg1 As Border) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return False

        If Compare(arg0.LeftBorder, arg1.LeftBorder) = False Then Return False
        If Compare(arg0.RightBorder, arg1.RightBorder) = False Then Return False
        If Compare(arg0.TopBorder, arg1.TopBorder) = False Then Return False
        If Compare(arg0.BottomBorder, arg1.BottomBorder) = False Then Return False

        Return True
    End Function

    Public Function Compare(ByVal arg0 As BorderPropertiesType, ByVal arg1 As BorderPropertiesType) As Boolean
        ' スタイルを比較
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return False
        ' Sides with no style on both cells match without looking at colour.
        If arg0.Style Is Nothing AndAlso arg1.Style Is Nothing Then Return True
        If arg0.Style Is Nothing OrElse arg1.Style Is Nothing Then Return False
        ' Style names are compared as text, so "thin" against "medium" fails.
        If Not arg0.Style.InnerText.Equals(arg1.Style.InnerText) Then Return False

        ' 色：色コードについては、テーマの色定義とRGB値定義のどちらで設定されていたとしても同様の色であれば許容する
        ' テーマの色定義における表現は同一であることが条件となる。
        ' テーマの色で、白を選択した場合はExcel2003との違いが出てしまう為
        If arg0.Color IsNot Nothing AndAlso arg1.Color IsNot Nothing Then

            ' インデックスの比較。
            If GetColorIndex(arg0.Color) <> GetColorIndex(arg1.Color) Then Return False

            ' 色
            If arg0.Color.Rgb IsNot Nothing AndAlso arg1.Color.Rgb IsNot Nothing Then
                ' Reached only when both sides have a Color and their index values agree. Both RGB
                ' values must then be present and equal; one present alone fails below. A colour
                ' on just one side is not compared and passes.
                If Not arg0.Color.Rgb.InnerText.Equals(arg1.Color.Rgb.InnerText) Then
                    Return False
                End If
            ElseIf arg0.Color.Rgb IsNot Nothing OrElse arg1.Color.Rgb IsNot Nothing Then
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Gives the Indexed value, 64 for an automatic colour without an index, and -1 for anything
    ''' else. For example, Indexed 8 gives 8, and a theme colour gives -1. Two theme colours
    ''' therefore agree here and are told apart only by their RGB text.
    ''' </summary>
    Private Function GetColorIndex(ByVal arg As DocumentFormat.OpenXml.Spreadsheet.Color) As Integer

        If arg Is Nothing Then Return -1

        If arg.Indexed Is Nothing Then
            If arg.Auto IsNot Nothing AndAlso arg.Auto.Value Then
                Return 64
            End If

            Return -1
        End If

        ' The Indexed attribute text is converted with CInt.
        Return CInt(arg.Indexed.InnerText)

    End Function

End Class
