' Checks cell alignment in the work document's single table. Every header cell must be centered
' both ways. In each later row, the first column is centered, the fourth to seventh columns are
' right-aligned and vertically centered, and all other columns must read Left and Top. Horizontal
' alignment comes from the cell's first paragraph and vertical alignment from the cell properties,
' through two helpers that fall back to the enum's zero value.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' テーブル数
        If Me.WorkDocument.GetTables.Count <> 1 Then
            Return False
        End If
        Dim workTable = Me.WorkDocument.GetTables()(0)

        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        ' 行数
        If workTableRows.Count <= 1 Then
            Return False
        End If

        For Each row As TableRow In workTableRows
            ' 1行目
            If workTableRows.IndexOf(row) = 0 Then
                For Each cell As TableCell In row.Elements(Of TableCell)()
                    ' 水平方向（中央）
                    If GetJustificationValue(cell) <> JustificationValues.Center Then
                        Return False
                    End If

                    ' 垂直方向（中央）
                    If GetTableVerticalAlignmentValue(cell) <> TableVerticalAlignmentValues.Center Then
                        Return False
                    End If
                Next
            Else
                Dim cells As IEnumerable(Of TableCell) = row.Elements(Of TableCell)()
                For Each cell As TableCell In cells
                    ' 1列目
                    If cells.IndexOf(cell) = 0 Then
                        ' 水平方向（中央）
                        If GetJustificationValue(cell) <> JustificationValues.Center Then
                            Return False
                        End If

                        ' 垂直方向（中央）
                        If GetTableVerticalAlignmentValue(cell) <> TableVerticalAlignmentValues.Center Then
                            Return False
                        End If

                        ' 4 - 7 列目は 右寄、垂直方向は中央
                    ElseIf 3 <= cells.IndexOf(cell) AndAlso cells.IndexOf(cell) <= (3 + 3) Then
                        ' 水平方向（右寄）
                        If GetJustificationValue(cell) <> JustificationValues.Right Then
                            Return False
                        End If
                        ' 垂直方向（中央）
                        If GetTableVerticalAlignmentValue(cell) <> TableVerticalAlignmentValues.Center Then
                            Return False
                        End If
                    Else
                        ' その他の列は 未指定
                        ' 水平方向 未指定
                        If GetJustificationValue(cell) <> JustificationValues.Left Then
                            Return False
                        End If

                        ' 垂直方向 未指定
                        If GetTableVerticalAlignmentValue(cell) <> TableVerticalAlignmentValues.Top Then
                            Return False
                        End If
                    End If
                Next
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Only the cell's first direct paragraph is read. Returning Nothing from a function typed as
    ''' an enum yields the enum's zero value. A missing paragraph, missing properties and missing
    ''' justification therefore all give that same value and can't be told apart from whichever
    ''' member is zero.
    ''' </summary>
    Private Function GetJustificationValue(ByVal cell As TableCell) As JustificationValues
        Dim paragraph As Paragraph = cell.Elements(Of Paragraph).FirstOrDefault
        If paragraph Is Nothing Then
            Return Nothing
        End If

        Dim paragraphProp As ParagraphProperties = paragraph.ParagraphProperties
        If paragraphProp Is Nothing Then
            Return Nothing
        End If

        Dim justification As Justification = paragraphProp.Justification
        If justification Is Nothing Then
            Return Nothing
        End If

        Return justification.Val
    End Function

    ''' <summary>
    ''' Same fallback for vertical alignment: missing cell properties or a missing alignment element
    ''' yield the enum's zero value.
    ''' </summary>
    Private Function GetTableVerticalAlignmentValue(ByVal cell As TableCell) As TableVerticalAlignmentValues
        Dim cellProp As TableCellProperties = cell.TableCellProperties
        If cellProp Is Nothing Then
            Return Nothing
        End If

        Dim cellAlignment As TableCellVerticalAlignment = cellProp.TableCellVerticalAlignment
        If cellAlignment Is Nothing Then
            Return Nothing
        End If

        Return cellAlignment.Val
    End Function
End Class
