' Checks that the work document's single table matches the answer document's first table, pairing
' rows and cells by position. VerifyInner requires exactly one table, equal row counts and per-row
' cell counts, identical cell text, and the same cell width type and width value, passing an extra
' argument 7 to the width comparison. VerifyRealInner repeats only the cell-count and width checks
' on the first tables, without the table-count, row-count or text checks, and compares widths
' without the extra argument. Both return False at the first mismatch and True only after every
' answer cell has been checked.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_24_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 問題解答
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' A document with zero tables or with several tables fails at once, so the index-0 lookup
        ' below always takes the work document's only table.
        If (Me.WorkDocument.GetTables().Count() <> 1) Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().ElementAtOrDefault(0)
        ' The answer document's table count is not checked; only its first table is used.
        Dim ansTable = Me.AnswerDocument.GetTables().ElementAtOrDefault(0)

        Dim workRows = workTable.Elements(Of TableRow)()
        Dim ansRows = ansTable.Elements(Of TableRow)()

        If (workRows.Count() <> ansRows.Count()) Then
            Return False
        End If

        ' Rows and cells are paired by index, so a table with the same content in a different row
        ' order fails.
        For iRow = 0 To ansRows.Count() - 1
            Dim workRow = workRows.ElementAtOrDefault(iRow)
            Dim ansRow = ansRows.ElementAtOrDefault(iRow)

            Dim workCells = workRow.Elements(Of TableCell)()
            Dim ansCells = ansRow.Elements(Of TableCell)()

            If (workCells.Count() <> ansCells.Count()) Then
                Return False
            End If

            For iCell = 0 To ansCells.Count() - 1
                Dim workCell = workCells.ElementAtOrDefault(iCell)
                Dim ansCell = ansCells.ElementAtOrDefault(iCell)

                'セル値
                If (Not (ansCell.InnerText.Equals(workCell.InnerText))) Then
                    Return False
                End If

                'セルの幅の比較（ミリ単位の誤差を許容）
                Dim workTcp As TableCellProperties = workCell.TableCellProperties
                Dim ansTcp As TableCellProperties = ansCell.TableCellProperties

                ' A work cell with no properties element or no width element fails, because there
                ' is no width to compare.
                If (workTcp Is Nothing) Then
                    Return False
                End If

                Dim workCellWidth As TableCellWidth = workTcp.TableCellWidth

                If workCellWidth Is Nothing Then Return False

                Dim ansCellWidth As TableCellWidth = ansTcp.TableCellWidth

                ' The width type (for example dxa, twentieths of a point, versus pct) must match
                ' first, since the same number means a different size under a different type.
                If (Not (IsSameVal_OpenXmlSimpleType(workCellWidth.Type, ansCellWidth.Type))) Then
                    Return False
                End If

                '0.25ミリ以内の誤差を許容
                If (Not (IsSameVal_OpenXmlSimpleType(workCellWidth.Width, ansCellWidth.Width, 7))) Then
                    Return False
                End If
            Next

        Next

        Return True
    End Function

    ''' <summary>
    ''' Runs the width checks alone: tables are taken with FirstOrDefault, and neither the table
    ''' count nor the cell text is examined.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault()
        Dim ansTable = Me.AnswerDocument.GetTables().FirstOrDefault()

        Dim workRows = workTable.Elements(Of TableRow)()
        Dim ansRows = ansTable.Elements(Of TableRow)()

        ' Row counts are not compared here; the loop runs over the answer's rows and pairs each
        ' with the work row at the same index.
        For iRow = 0 To ansRows.Count() - 1
            Dim workRow = workRows.ElementAtOrDefault(iRow)
            Dim ansRow = ansRows.ElementAtOrDefault(iRow)

            Dim workCells = workRow.Elements(Of TableCell)()
            Dim ansCells = ansRow.Elements(Of TableCell)()

            If (workCells.Count() <> ansCells.Count()) Then
                Return False
            End If

            For iCell = 0 To ansCells.Count() - 1
                Dim workCell = workCells.ElementAtOrDefault(iCell)
                Dim ansCell = ansCells.ElementAtOrDefault(iCell)

                'セルの幅の比較（ミリ単位での比較）
                Dim workTcp As TableCellProperties = workCell.TableCellProperties

                If (workTcp Is Nothing) Then
                    Return False
                End If

                Dim ansTcp As TableCellProperties = ansCell.TableCellProperties

                Dim workCellWidth As TableCellWidth = workTcp.TableCellWidth

                If workCellWidth Is Nothing Then Return False

                Dim ansCellWidth As TableCellWidth = ansTcp.TableCellWidth

                If Not (IsSameVal_OpenXmlSimpleType(workCellWidth.Type, ansCellWidth.Type)) Then Return False
                If Not (IsSameVal_OpenXmlSimpleType(workCellWidth.Width, ansCellWidth.Width)) Then Return False
            Next
        Next

        Return True
    End Function

End Class
