' Checks cell alignment in the candidate's only table, which must have a repeating heading row and
' at least one data row. Heading cells must be centred horizontally and aligned to the top. In
' data rows, the third column is centred both ways and the fourth to sixth columns are
' right-aligned and centred vertically. The remaining columns are left-aligned and top-aligned,
' except in the last three rows. Two helpers read each cell's horizontal and vertical alignment.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-25-01の検定クラス
''' </summary>
Public Class Verifier3_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検定
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '表は1個
        If WorkDocument.GetTables().Count <> 1 Then
            Return False
        End If

        Dim workTable As Table = WorkDocument.GetTables().ElementAtOrDefault(0)

        '行数が2行以上であることを確認
        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        ' A table with only the heading row fails, since the data-row rules would have nothing to
        ' check.
        If workTableRows.Count() <= 1 Then
            Return False
        End If

        For Each workTableRow As TableRow In workTableRows
            Dim workTableRowPorperties As TableRowProperties = workTableRow.TableRowProperties
            If workTableRows.IndexOf(workTableRow) = 0 Then
                '1行目の場合
                If workTableRowPorperties Is Nothing Then
                    Return False
                End If
                '繰り返し指定がされていること
                If workTableRowPorperties.Elements(Of TableHeader)().FirstOrDefault() Is Nothing Then
                    ' Without the header marker the first row does not repeat on later pages, so
                    ' its alignment is never checked.
                    Return False
                End If

                '中央揃え、上揃え
                For Each workTableCell As TableCell In workTableRow.Elements(Of TableCell)()
                    '中央揃え
                    If Not GetJustificationValue(workTableCell) = JustificationValues.Center Then
                        Return False
                    End If
                    '上揃え
                    If Not GetTableVerticalAlignmentValue(workTableCell) = TableVerticalAlignmentValues.Top Then
                        Return False
                    End If
                Next
            Else
                '1行目以外
                Dim workTableCells As IEnumerable(Of TableCell) = workTableRow.Elements(Of TableCell)()
                ' The column rules use zero-based positions: index 2 is the third column, and
                ' indexes 3 to 5 are the fourth to sixth columns.
                For Each workTableCell As TableCell In workTableCells
                    '3列目のデータは中央揃え、上下中央揃え
                    If workTableCells.IndexOf(workTableCell) = 2 Then
                        '中央揃え
                        If Not GetJustificationValue(workTableCell) = JustificationValues.Center Then
                            Return False
                        End If
                        '上下中央揃え
                        If Not GetTableVerticalAlignmentValue(workTableCell) = TableVerticalAlignmentValues.Center Then
                            Return False
                        End If
                        '4-6列目のデータは右揃え、上下中央揃え
                    ElseIf 3 <= workTableCells.IndexOf(workTableCell) AndAlso workTableCells.IndexOf(workTableCell) <= 5 Then
                        '右揃え
                        If Not GetJustificationValue(workTableCell) = JustificationValues.Right Then
                            Return False
                        End If
                        '上下中央揃え
                        If Not GetTableVerticalAlignmentValue(workTableCell) = TableVerticalAlignmentValues.Center Then
                            Return False
                        End If
                    Else
                        ' The last three rows are exempt only from the left/top rule for the other
                        ' columns. For example, with 10 rows, indexes 7, 8 and 9 skip that rule,
                        ' but their third to sixth columns are still checked.
                        If Not workTableRows.IndexOf(workTableRow) >= workTableRows.Count() - 3 Then
                            '最後の3行を除き、その他の列は左揃え、上揃え
                            '左揃え
                            If Not GetJustificationValue(workTableCell) = JustificationValues.Left Then
                                Return False
                            End If
                            '上揃え
                            If Not GetTableVerticalAlignmentValue(workTableCell) = TableVerticalAlignmentValues.Top Then
                                Return False
                            End If

                        End If
                    End If
                Next
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 指定されたセルの水平方向の配置を取得 
    ''' </summary>
    ''' <param name="cell">テーブル セル</param>
    ''' <returns>水平方向の配置</returns>
    Private Function GetJustificationValue(cell As TableCell) As JustificationValues
        ' Only the cell's first paragraph is read, so alignment set on later paragraphs in the
        ' same cell is ignored.
        Dim paragraph As Paragraph = cell.Elements(Of Paragraph)().FirstOrDefault()
        If Object.Equals(paragraph, Nothing) Then
            ' When no justification is set along this chain, the type's default value is returned.
            ' A cell without explicit alignment therefore passes only if that default equals the
            ' value being tested.
            Return New JustificationValues
        End If

        Dim paragraphProperties As ParagraphProperties = paragraph.ParagraphProperties
        If paragraphProperties Is Nothing Then
            Return New JustificationValues
        End If

        Dim justification As Justification = paragraphProperties.Justification
        If justification Is Nothing Then
            Return New JustificationValues
        End If

        Return justification.Val
    End Function

    ''' <summary>
    ''' 指定されたセルの垂直方向の配置を取得
    ''' </summary>
    ''' <param name="cell">テーブル セル</param>
    ''' <returns>垂直方向の配置</returns>
    Private Function GetTableVerticalAlignmentValue(cell As TableCell) As TableVerticalAlignmentValues
        Dim tableCellProperties As TableCellProperties = cell.TableCellProperties
        If tableCellProperties Is Nothing Then
            ' As with horizontal alignment, a missing cell property returns the default value
            ' rather than failing, and the caller's comparison decides the result.
            Return New TableVerticalAlignmentValues
        End If

        Dim tableCellVerticalAlignment As TableCellVerticalAlignment = tableCellProperties.TableCellVerticalAlignment
        If tableCellVerticalAlignment Is Nothing Then
            Return New TableVerticalAlignmentValues
        End If

        Return tableCellVerticalAlignment.Val
    End Function
End Class
