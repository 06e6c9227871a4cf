' Checks only the contents of the first table. The work and answer tables must have the same
' number of rows, each row the same number of cells, and each cell the same text as the answer
' cell at the same row and column. Widths and styles are not compared.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル
        If Me.WorkDocument.GetTables().Count = 0 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables().FirstOrDefault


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
                ' InnerText joins the text of all runs in the cell, so formatting is ignored, but
                ' the text must match exactly, including case and spaces.
                If Not workCells(j).InnerText.Equals(answerCells(j).InnerText) Then
                    Return False
                End If
            Next
        Next

        Return True

    End Function
End Class
