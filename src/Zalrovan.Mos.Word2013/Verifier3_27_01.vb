' Checks that the work document's single table, of two or more rows, numbers its body rows as a
' decimal list. The header row at index 0 and the last three rows are skipped. Every row in
' between must start with a cell whose first paragraph uses numbering level 0. That level's
' definition is fetched through GetLevel, and its text and format are compared against fixed
' values; the first mismatch returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

'''<summary>
'''3-27_作業_リストの段落番号を変更する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_27_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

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
            ' With 8 rows, index 0 is skipped, indexes 1 to 4 are checked, and 5 to 7 pass
            ' untouched.
            If rows.IndexOf(row) = 0 Then
                '入力済みの行はテストをスキップ
            ElseIf rows.IndexOf(row) < rows.Count - 3 Then
                Dim cell As TableCell = cells.FirstOrDefault
                If cell Is Nothing Then
                    Return False
                End If
                Dim p As Paragraph = cell.Elements(Of Paragraph).FirstOrDefault
                If p Is Nothing Then
                    Return False
                End If
                Dim paraProp As ParagraphProperties = p.ParagraphProperties
                If paraProp Is Nothing Then
                    Return False
                End If
                Dim numProp As NumberingProperties = paraProp.NumberingProperties
                If numProp Is Nothing Then
                    Return False
                End If
                If numProp.NumberingLevelReference.Val.Value <> 0 Then
                    Return False
                End If
                Dim level As Level = WorkDocument.GetLevel(p)
                If level IsNot Nothing Then
                    ' The level text %1. renders the level's counter followed by a period, as in
                    ' 1., 2., 3.
                    If Not "%1.".Equals(CStr(level.LevelText.Val)) Then
                        Return False
                    End If
                End If
                Dim numFormat As NumberingFormat = level.NumberingFormat
                If numFormat.Val.Value <> NumberFormatValues.Decimal Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function
End Class
