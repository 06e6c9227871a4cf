' Grades the first table of the work document against the first table of the answer document. It
' passes only when both table grids have the same column count, each column width is close to the
' answer's, and every row holds the same number of cells with identical text. Any mismatch returns
' False at once, so later checks run only after earlier ones have passed.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル
        If Me.WorkDocument.GetTables().Count = 0 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables().FirstOrDefault

        Dim workGrid As TableGrid = workTable.Elements(Of TableGrid)().FirstOrDefault
        Dim answerGrid As TableGrid = answerTable.Elements(Of TableGrid)().FirstOrDefault
        If workGrid.Elements(Of GridColumn).Count <> answerGrid.Elements(Of GridColumn).Count Then
            Return False
        End If

        ' Grid widths are in twentieths of a point, so 50 covers 2.5pt: 68pt and 67pt are 1360 and
        ' 1340, a gap of only 20.
        For n = 0 To answerGrid.Elements(Of GridColumn).Count - 1
            'tolerance is 50, famous "68pt and 67pt is pass" pattern
            If Not Me.IsSameVal_OpenXmlSimpleType(workGrid.Elements(Of GridColumn)(n).Width,
                                answerGrid.Elements(Of GridColumn)(n).Width, 50) Then
                Return False
            End If
        Next

        'table each cell values are same?
        Dim workRows = workTable.Elements(Of TableRow)
        Dim answerRows = answerTable.Elements(Of TableRow)
        If workRows.Count <> answerRows.Count Then
            Return False
        End If

        For i = 0 To answerRows.Count - 1
            Dim workCells = workRows(i).Elements(Of TableCell)
            Dim answerCells = answerRows(i).Elements(Of TableCell)
            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For j = 0 To answerCells.Count - 1
                If Not workCells(j).InnerText.Equals(answerCells(j).InnerText) Then
                    Return False
                End If
            Next
        Next

        Return True

    End Function
End Class
