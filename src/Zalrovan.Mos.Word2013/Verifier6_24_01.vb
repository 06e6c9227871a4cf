' Checks a Word exercise whose single table must end up with the answer's cell texts and cell
' widths. VerifyInner walks the work and answer tables row by row and cell by cell, then requires
' exactly two paragraphs after the table. VerifyRealInner repeats only the cell-count and width
' comparison. Both pass each width pair to IsSameWidth with a range of 3.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_24_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' テーブル 1個
        If Me.WorkDocument.GetTables.Count <> 1 Then
            Return False
        End If

        ' Index 0 exists because of the count check above. The answer's first table is taken
        ' unchecked, so the answer must contain a table.
        Dim workTable = Me.WorkDocument.GetTables()(0)
        Dim answerTable = Me.AnswerDocument.GetTables()(0)

        ' Only direct TableRow children count. Indexing these sequences with (i) goes through
        ' ElementAtOrDefault, which walks them again on each access.
        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerTableRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()

        If workTableRows.Count <> answerTableRows.Count Then
            Return False
        End If

        For i As Integer = 0 To answerTableRows.Count - 1

            Dim workRow As TableRow = workTableRows(i)
            Dim answerRow As TableRow = answerTableRows(i)

            Dim workCells As IEnumerable(Of TableCell) = workRow.Elements(Of TableCell)()
            Dim answerCells As IEnumerable(Of TableCell) = answerRow.Elements(Of TableCell)()

            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For c As Integer = 0 To answerCells.Count - 1

                Dim workCell As TableCell = workCells(c)
                Dim answerCell As TableCell = answerCells(c)

                '値
                If answerCell.InnerText.Equals(workCell.InnerText) = False Then
                    Return False
                End If

                '幅
                Dim workCellProp As TableCellProperties = workCell.TableCellProperties
                ' A work cell with no properties or no explicit width fails, since IsSameWidth
                ' reads Type and Width from both sides.
                If workCellProp Is Nothing Then
                    Return False
                End If
                Dim answerCellProp As TableCellProperties = answerCell.TableCellProperties

                Dim workCellWidth = workCellProp.TableCellWidth
                If workCellWidth Is Nothing Then
                    Return False
                End If
                Dim answerCellWidth = answerCellProp.TableCellWidth

                If IsSameWidth(workCellWidth, answerCellWidth, 3) = False Then
                    Return False
                End If

            Next c
        Next i

        ' セル以外のテーブルの下に 余計な段落がないか
        If workTable.ElementsAfter().OfType(Of Paragraph)().Count <> 2 Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        ' Skips the table count, row count, text and trailing-paragraph checks; rows are walked by
        ' the answer's row count.
        Dim workTable As Table = Me.WorkDocument.GetTables().FirstOrDefault
        Dim answerTable As Table = Me.AnswerDocument.GetTables().FirstOrDefault

        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerTableRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()

        For i As Integer = 0 To answerTableRows.Count - 1

            Dim workRow As TableRow = workTableRows(i)
            Dim answerRow As TableRow = answerTableRows(i)

            Dim workCells As IEnumerable(Of TableCell) = workRow.Elements(Of TableCell)()
            Dim answerCells As IEnumerable(Of TableCell) = answerRow.Elements(Of TableCell)()

            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For c As Integer = 0 To answerCells.Count - 1

                Dim workCell As TableCell = workCells(c)
                Dim answerCell As TableCell = answerCells(c)

                ' 幅
                Dim workCellProp As TableCellProperties = workCell.TableCellProperties
                If workCellProp Is Nothing Then
                    Return False
                End If
                Dim answerCellProp As TableCellProperties = answerCell.TableCellProperties

                Dim workCellWidth = workCellProp.TableCellWidth
                If workCellWidth Is Nothing Then
                    Return False
                End If
                Dim answerCellWidth = answerCellProp.TableCellWidth

                If IsSameWidth(workCellWidth, answerCellWidth, 3) = False Then
                    Return False
                End If

            Next c
        Next i

        Return True
    End Function

    ''' <summary>
    ''' When the helper reports different Type values, both Width strings go through CInt and Dxa
    ''' ones are divided by 2.013 and rounded. The numbers are then compared as strings with
    ''' permissibleRange; e.g. Dxa 2013 becomes 1000 against a Pct width of 1000. Matching types
    ''' compare the raw Width values with no range. A non-numeric Width makes CInt throw.
    ''' </summary>
    Private Function IsSameWidth(arg0 As TableCellWidth, arg1 As TableCellWidth, permissibleRange As Double) As Boolean
        If Me.IsSameVal_OpenXmlSimpleType(arg0.Type, arg1.Type) = False Then
            Dim width0 As Integer = CInt(arg0.Width.Value)
            Dim width1 As Integer = CInt(arg1.Width.Value)
            If arg0.Type.Value = TableWidthUnitValues.Dxa Then
                width0 = CInt(width0 / 2.013)
            End If
            If arg1.Type.Value = TableWidthUnitValues.Dxa Then
                width1 = CInt(width1 / 2.013)
            End If
            If Me.IsSameVal_OpenXmlSimpleType(New StringValue(width0.ToString), New StringValue(width1.ToString), permissibleRange) Then
                Return True
            End If
        ElseIf Me.IsSameVal_OpenXmlSimpleType(arg0.Width, arg1.Width) Then
            Return True
        End If
        Return False
    End Function

End Class
