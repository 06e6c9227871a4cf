' Passes the work document only when it holds exactly one table of at least two rows. The last
' three rows must each start with a cell that spans five grid columns and has no vertical merge.
' Every earlier row's first cell must carry no grid span at all. Rows are walked in order, and the
' position returned by IndexOf decides which rule applies; the first failing row ends the check
' with False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
'''<summary>
'''3-26_作業_集計行と固定幅を設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If Me.WorkDocument.GetTables.Count <> 1 Then
            Return False
        End If

        Dim table As Table = Me.WorkDocument.GetTables(0)
        Dim rows As IEnumerable(Of TableRow) = table.Elements(Of TableRow)()
        If rows.Count <= 1 Then
            Return False
        End If
        For Each row As TableRow In rows
            Dim cells As IEnumerable(Of TableCell) = row.Elements(Of TableCell)()
            ' With 10 rows, indexes 0 to 6 take this branch and 7 to 9 take the Else branch; here
            ' a row with no cells, no cell properties or no span is accepted.
            If rows.IndexOf(row) < rows.Count - 3 Then
                If cells Is Nothing OrElse cells.Count = 0 Then
                    Continue For
                End If
                Dim cell As TableCell = cells(0)

                Dim cellProp As TableCellProperties = cell.TableCellProperties
                If cellProp Is Nothing Then
                    Continue For
                End If
                Dim gridSpan As GridSpan = cellProp.GridSpan
                If gridSpan Is Nothing Then
                    Continue For
                End If

                If cellProp.GridSpan IsNot Nothing Then
                    Return False
                End If
            Else
                If cells Is Nothing OrElse cells.Count = 0 Then
                    Return False
                End If
                Dim cell As TableCell = cells(0)
                Dim cellProp As TableCellProperties = cell.TableCellProperties
                If cellProp Is Nothing Then
                    Return False
                End If
                Dim gridSpan As GridSpan = cellProp.GridSpan
                If gridSpan Is Nothing Then
                    Return False
                End If

                ' Any span other than exactly 5, such as 4 or 6, fails the row.
                If CType(cellProp.GridSpan, DecimalNumberType).Val.Value <> 5 Then
                    Return False
                End If

                If cellProp.VerticalMerge IsNot Nothing Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function
End Class
