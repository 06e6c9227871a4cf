' Requires exactly one table with at least two rows. In every row, the first cell must be both
' horizontally centered, judged by its first paragraph's justification, and vertically centered.
' Every later cell must be neither. Two helper methods walk the property chain and return Nothing
' when any link is missing.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier5_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' 表の数は 1 かどうか
        If Me.WorkDocument.GetTables().Count() <> 1 Then
            Return False
        End If

        Dim table = Me.WorkDocument.GetTables()(0)
        Dim rows = table.Elements(Of TableRow)()

        ' 行数は 2 行以上になっているかどうか
        If rows.Count() <= 1 Then
            Return False
        End If

        For Each row As TableRow In rows
            Dim rowProp = row.TableRowProperties
            ' 各セルが行の最初のセルかどうか調査
            For Each cell As TableCell In row.Elements(Of TableCell)()

                ' 行の最初のセルの時の条件
                If row.Elements(Of TableCell).IndexOf(cell) = 0 Then

                    ' 中央揃え
                    If Me.GetJustificationValue(cell) <> JustificationValues.Center Then
                        Return False
                    End If

                    ' 上下中央揃え
                    If Me.GetTableVerticalAlignmentValue(cell) <> TableVerticalAlignmentValues.Center Then
                        Return False
                    End If
                Else ' 二列目以降の条件

                    ' 中央揃えではない
                    If Me.GetJustificationValue(cell) = JustificationValues.Center Then
                        Return False
                    End If

                    ' 上下中央揃えではない
                    If Me.GetTableVerticalAlignmentValue(cell) = TableVerticalAlignmentValues.Center Then
                        Return False
                    End If

                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' 引数のセルの最初の段落の配置を返す
    ''' </summary>
    ''' <param name="cell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetJustificationValue(cell As TableCell) As JustificationValues
        ' Only the cell's first paragraph is inspected; any later paragraphs in the same cell are
        ' not checked.
        Dim para = cell.Elements(Of Paragraph).FirstOrDefault()
        If para Is Nothing Then
            Return Nothing
        End If

        Dim paraProps = para.ParagraphProperties
        If paraProps Is Nothing Then
            Return Nothing
        End If

        Dim just = paraProps.Justification
        If just Is Nothing Then
            Return Nothing
        End If

        Return just.Val.Value

    End Function


    ''' <summary>
    ''' 引数のセルの垂直方向の配置を返す
    ''' </summary>
    ''' <param name="cell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTableVerticalAlignmentValue(cell As TableCell) As TableVerticalAlignmentValues
        ' Reads tcPr and then vAlign; if either is absent, the enum default is returned, as in
        ' GetJustificationValue.
        Dim cellProp = cell.TableCellProperties
        If cellProp Is Nothing Then
            Return Nothing
        End If

        Dim verticalAlignment = cellProp.TableCellVerticalAlignment
        If verticalAlignment Is Nothing Then
            Return Nothing
        End If

        Return verticalAlignment.Val.Value

    End Function

End Class
