' Compares the work document's table with the answer document's first table cell by cell.
' VerifyInner requires exactly one table in the work document, equal row counts, equal cell counts
' per row, identical cell text and the same width unit in each cell. VerifyRealInner repeats only
' the per-row cell-count and width-unit checks, without the table-count, row-count or text checks.
' Both return False at the first mismatch.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' O 4.4.2. 表の一部を分割する
''' </summary>
Public Class Verifier4_22_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' (1)表が1つあり、各セルの文字列とセル幅の単位が解答と一致していることを検証します。
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' A work document with zero tables or with two or more tables fails here.
        If Not WorkDocument.GetTables().Count = 1 Then
            Return False
        End If

        Dim workTable As Table = WorkDocument.GetTables().ElementAtOrDefault(0)
        ' The answer's first table is used unchecked, so the answer document must contain at least
        ' one table.
        Dim answerTable As Table = AnswerDocument.GetTables().ElementAtOrDefault(0)
        Dim workRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()
        ' Equal row counts let rows be paired by index in the loop below.
        If workRows.Count <> answerRows.Count Then
            Return False
        End If

        For i As Integer = 0 To answerRows.Count - 1
            Dim workCells As IEnumerable(Of TableCell) = workRows.ElementAtOrDefault(i).Elements(Of TableCell)()
            Dim answerCells As IEnumerable(Of TableCell) = answerRows.ElementAtOrDefault(i).Elements(Of TableCell)()
            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For j As Integer = 0 To answerCells.Count() - 1
                Dim workCell As TableCell = workCells.ElementAtOrDefault(j)
                Dim answerCell As TableCell = answerCells.ElementAtOrDefault(j)

                '当セルに記入されている文字と比較します.
                If Not answerCell.InnerText.Equals(workCell.InnerText) Then
                    Return False
                End If

                Dim workCellProperties As TableCellProperties = workCell.TableCellProperties
                ' A work cell with no cell properties has no width to compare, so it fails; the
                ' answer cell's properties are relied upon to exist.
                If workCellProperties Is Nothing Then
                    Return False
                End If

                Dim answerCellProperties As TableCellProperties = answerCell.TableCellProperties

                Dim workCellWidth As TableCellWidth = workCellProperties.TableCellWidth
                If workCellWidth Is Nothing Then
                    Return False
                End If

                Dim answerCellWidth As TableCellWidth = answerCellProperties.TableCellWidth
                ' セル幅の単位を比較します.
                If Not IsSameVal_OpenXmlSimpleType(workCellWidth.Type, answerCellWidth.Type) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' (1)各セルのセル幅の単位が解答と一致していることを検証します。<br/>
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        ' No table-count check is made here; the first table of each document is taken.
        Dim workTable As Table = WorkDocument.GetTables().FirstOrDefault()
        Dim answerTable As Table = AnswerDocument.GetTables().FirstOrDefault()
        Dim workRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()

        ' The loop runs over the answer's row count, so any work rows beyond that count are never
        ' examined.
        For i As Integer = 0 To answerRows.Count - 1
            Dim workCells As IEnumerable(Of TableCell) = workRows.ElementAtOrDefault(i).Elements(Of TableCell)()
            Dim answerCells As IEnumerable(Of TableCell) = answerRows.ElementAtOrDefault(i).Elements(Of TableCell)()
            ' Cell counts must still match per row so cells can be paired by index.
            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For j As Integer = 0 To answerCells.Count() - 1
                Dim workCell As TableCell = workCells.ElementAtOrDefault(j)
                Dim answerCell As TableCell = answerCells.ElementAtOrDefault(j)

                Dim workCellProperties As TableCellProperties = workCell.TableCellProperties
                If workCellProperties Is Nothing Then
                    Return False
                End If

                Dim answerCellProperties As TableCellProperties = answerCell.TableCellProperties

                Dim workCellWidth As TableCellWidth = workCellProperties.TableCellWidth
                If workCellWidth Is Nothing Then
                    Return False
                End If

                Dim answerCellWidth As TableCellWidth = answerCellProperties.TableCellWidth
                ' セル幅の単位を比較します.
                If Not IsSameVal_OpenXmlSimpleType(workCellWidth.Type, answerCellWidth.Type) Then
                    Return False
                End If
            Next
        Next

        ' Reached only when every paired cell has the same width unit.
        Return True
    End Function

End Class
