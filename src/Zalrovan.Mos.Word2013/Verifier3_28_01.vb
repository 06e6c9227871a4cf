' Checks for a total formula in the last row of the work document's single table. The first field
' code in that row with non-blank text is trimmed and must equal one of the two accepted formulas
' exactly, so different spacing or a different number format fails.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

'''<summary>
'''3-28_作業_集計行に数式を追加する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_28_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Matching uses List.Contains, which is exact and case-sensitive.
    ''' </summary>
    Private Shared ReadOnly MeanTexts As New List(Of String) _
        (New String() {"=SUM(ABOVE) \# ""¥#,##0;(¥#,##0)""", _
                       "=SUM(B14, B15) \# ""¥#,##0;(¥#,##0)"""})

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
            ' With 16 rows only index 15 is checked; every other row is exempt.
            If rows.IndexOf(row) <> rows.Count - 1 Then
                '最終行以外は免除
                Continue For
            End If

            Dim fc As FieldCode = _
                row.Descendants(Of FieldCode)().Where(Function(fc1) Not String.IsNullOrWhiteSpace(fc1.InnerText)).FirstOrDefault

            If fc Is Nothing Then
                Return False
            End If

            If Not MeanTexts.Contains(fc.InnerText.Trim) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
