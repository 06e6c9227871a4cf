' Compares the candidate's only table with the answer's first table, cell by cell. Row counts and
' per-row cell counts must match before cells are paired by position. Each pair must then have
' identical text and the same cell width type, so a table whose widths use a different unit fails
' even when its text is right.
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-22-01の検定クラス
''' </summary>
Public Class Verifier3_22_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検定
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '表は1個
        If WorkDocument.GetTables().Count <> 1 Then
            Return False
        End If

        Dim workTable As Table = WorkDocument.GetTables().ElementAtOrDefault(0)
        Dim answerTable As Table = AnswerDocument.GetTables().ElementAtOrDefault(0)

        '行数チェック
        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerTableRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)()
        ' The counts must agree first because the loops below index the candidate's rows and cells
        ' by the answer's positions.
        If workTableRows.Count <> answerTableRows.Count Then
            Return False
        End If

        '全てセルについてチェック
        For rowIndex As Integer = 0 To answerTableRows.Count - 1
            Dim workTableRow As TableRow = workTableRows.ElementAtOrDefault(rowIndex)
            Dim answerTableRow As TableRow = answerTableRows.ElementAtOrDefault(rowIndex)

            Dim workTableCells As IEnumerable(Of TableCell) = workTableRow.Elements(Of TableCell)()
            Dim answerTableCells As IEnumerable(Of TableCell) = answerTableRow.Elements(Of TableCell)()

            '列数チェック
            If workTableCells.Count <> answerTableCells.Count Then
                Return False
            End If

            For cellIndex As Integer = 0 To answerTableCells.Count - 1
                Dim workTableCell As TableCell = workTableCells.ElementAtOrDefault(cellIndex)
                Dim answerTableCell As TableCell = answerTableCells.ElementAtOrDefault(cellIndex)

                'テキストが一致することを確認
                If Not answerTableCell.InnerText.Equals(workTableCell.InnerText) Then
                    ' InnerText joins all text in the cell, and Equals compares it exactly and
                    ' case-sensitively.
                    Return False
                End If

                '幅の種類が一致することを確認
                Dim workTableCellProperties As TableCellProperties = workTableCell.TableCellProperties
                ' A candidate cell without its own properties or width element has no width type
                ' to compare, so it fails outright.
                If workTableCellProperties Is Nothing Then
                    Return False
                End If
                Dim answerTableCellProperties As TableCellProperties = answerTableCell.TableCellProperties

                Dim workTableCellWidth As TableCellWidth = workTableCellProperties.TableCellWidth
                If workTableCellWidth Is Nothing Then
                    Return False
                End If
                Dim answerTableCellWidth As TableCellWidth = answerTableCellProperties.TableCellWidth

                ' Only the width type is compared, not the numeric width. For example, two cells
                ' that are both set to automatic width pass whatever their sizes.
                If Not IsSameVal_OpenXmlSimpleType(workTableCellWidth.Type, answerTableCellWidth.Type) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function
End Class
