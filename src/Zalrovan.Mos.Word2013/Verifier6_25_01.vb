' Checks that the work document's first table matches the answer's first table in grid column
' widths, row and cell counts, cell text and table style. The checks run in that order and return
' False at the first difference. The style check reads the first TableStyle found anywhere under
' each table.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' テーブル数
        If Me.WorkDocument.GetTables.Count = 0 Then
            Return False
        End If

        ' The work table exists because of the count check. The answer's first table and both
        ' tables' TableGrid are used unchecked, so each must be present.
        Dim workTable = Me.WorkDocument.GetTables.FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables.FirstOrDefault

        Dim workGrid = workTable.Elements(Of TableGrid).FirstOrDefault()
        Dim answerGrid = answerTable.Elements(Of TableGrid).FirstOrDefault

        If workGrid.Elements(Of GridColumn).Count <> answerGrid.Elements(Of GridColumn).Count Then
            Return False
        End If

        For i As Integer = 0 To answerGrid.Elements(Of GridColumn).Count - 1
            ' Grid column widths go to the base helper with a range of 50. ElementAtOrDefault
            ' re-enumerates the columns for every index.
            If IsSameVal_OpenXmlSimpleType(workGrid.Elements(Of GridColumn).ElementAtOrDefault(i).Width, answerGrid.Elements(Of GridColumn).ElementAtOrDefault(i).Width, 50) = False Then
                Return False
            End If
        Next i

        '行数
        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerTableRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()
        If workTableRows.Count <> answerTableRows.Count Then
            Return False
        End If

        ' テキスト
        For i As Integer = 0 To answerTableRows.Count - 1

            Dim workCells As IEnumerable(Of TableCell) = workTableRows(i).Elements(Of TableCell)()
            Dim answerCells As IEnumerable(Of TableCell) = answerTableRows(i).Elements(Of TableCell)()

            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For c As Integer = 0 To answerCells.Count - 1

                ' Cell text must match exactly, position by position; run formatting is not
                ' examined.
                If workCells(c).InnerText.Equals(answerCells(c).InnerText) = False Then
                    Return False
                End If
            Next c
        Next i

        ' 表のスタイル
        Dim workTableStyles = workTable.Descendants(Of TableStyle)()
        ' The work table must carry at least one TableStyle element. Its first one is compared
        ' with the answer's first, which must exist.
        If workTableStyles Is Nothing OrElse workTableStyles.Count = 0 Then
            Return False
        End If
        Dim workTableStyle = workTableStyles.FirstOrDefault()

        Dim answerTableStyles = answerTable.Descendants(Of TableStyle)()
        Dim ansserTableStyle = answerTableStyles.FirstOrDefault()

        If IsSameVal_OpenXmlLeafElement(Of TableStyle)(workTableStyle, ansserTableStyle) = False Then
            Return False
        End If

        Return True
    End Function
End Class
