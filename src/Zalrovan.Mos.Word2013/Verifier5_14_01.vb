' Checks that the work document holds exactly one table that matches the answer document's first
' table row by row and cell by cell. Each pair of cells must have the same text, and each pair of
' cell widths must have the same unit type. The method returns False at the first mismatch,
' missing width setting or count difference.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' 5_14_01問題の検証クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_14_01
    Inherits AbstractWordprocessingDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        ' Exactly one table is required in the work document. The answer's first table is used as
        ' the reference without any count check on the answer side.
        If Me.WorkDocument.GetTables().Count() <> 1 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables()(0)
        Dim answerTable = Me.AnswerDocument.GetTables()(0)
        Dim workRows = workTable.Elements(Of TableRow)()
        Dim answerRows = answerTable.Elements(Of TableRow)()

        ' Row counts must match before rows are indexed by position, so that workRows(rowIndex)
        ' cannot run past the work table's last row.
        If workRows.Count() <> answerRows.Count() Then
            Return False
        End If

        For rowIndex As Integer = 0 To answerRows.Count() - 1
            Dim workRow = workRows(rowIndex)
            Dim answerRow = answerRows(rowIndex)
            Dim workCells = workRow.Elements(Of TableCell)()
            Dim answerCells = answerRow.Elements(Of TableCell)()

            If workCells.Count() <> answerCells.Count() Then
                Return False
            End If

            For cellIndex As Integer = 0 To answerCells.Count() - 1
                Dim workCell = workCells(cellIndex)
                Dim answerCell = answerCells(cellIndex)

                ' InnerText joins all text inside the cell, so run formatting is ignored but any
                ' change to the characters fails.
                If answerCell.InnerText.Equals(workCell.InnerText) = False Then
                    Return False
                End If

                ' 列幅の確認
                Dim workCellProps = workCell.TableCellProperties

                ' A work cell without tcPr or tcW fails, while the answer cell's properties are
                ' read without a check.
                If workCellProps Is Nothing = True Then
                    Return False
                End If
                Dim answerCellProps = answerCell.TableCellProperties
                Dim workCellWidth = workCellProps.TableCellWidth

                If workCellWidth Is Nothing = True Then
                    Return False
                End If
                Dim answerCellWidth = answerCellProps.TableCellWidth

                ' Only the width unit type (for example dxa, pct or auto) is compared, not the
                ' numeric width value.
                If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of TableWidthUnitValues))(workCellWidth.Type, answerCellWidth.Type) Then
                    Return False

                End If

            Next

        Next

        Return True
    End Function

End Class
