' Checks a table on the second worksheet in two ways. VerifyInner finds the work table that
' matches the answer's first table by its string form and compares their themes.
' VerifyInnerMistake reads the tables through the Open XML layer and handles each work table named
' like the answer's. It compares the style option flags, the column count, each column's totals
' row label and function, and the auto filter range, and it rejects any hidden filter button.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_22_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim sameTable As IXLTable = Nothing
        Dim answerTable As IXLTable = AnswerOfficeDocument.Worksheet(2).Table(0)
        ' The loop does not stop at a match, so when several tables match, the last one is used.
        For Each workTable As IXLTable In WorkOfficeDocument.Worksheet(2).Tables
            If workTable.ToString.Equals(answerTable.ToString) Then
                sameTable = workTable
            End If
        Next
        If sameTable Is Nothing Then
            Return False
        End If
        Return answerTable.Theme.Equals(sameTable.Theme)
    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim tables As List(Of Table) = WorkDocument.GetTables(1)
        Dim answerTable As Table = AnswerDocument.GetTables(1)(0)
        Dim tableInfo As TableStyleInfo = answerTable.TableStyleInfo

        ' A sheet without tables fails here, but a sheet whose tables all have other names passes,
        ' because the name check below skips every table.
        If tables Is Nothing OrElse tables.Count = 0 Then
            Return False
        End If
        For Each workTable As Table In tables
            If Not IsSameVal_OpenXmlSimpleType(workTable.Name, answerTable.Name) Then
                Continue For
            End If

            Dim workTableInfo As TableStyleInfo = workTable.TableStyleInfo
            If workTableInfo Is Nothing Then Return False

            ' The first-column, last-column, row-stripe and column-stripe flags must each equal
            ' the answer's.
            If Not IsSameVal_OpenXmlSimpleType(workTableInfo.ShowFirstColumn, tableInfo.ShowFirstColumn) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workTableInfo.ShowLastColumn, tableInfo.ShowLastColumn) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workTableInfo.ShowRowStripes, tableInfo.ShowRowStripes) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workTableInfo.ShowColumnStripes, tableInfo.ShowColumnStripes) Then
                Return False
            End If

            ' The column counts must match before columns are paired by position, so column i of
            ' the work table is compared with column i of the answer table.
            If workTable.TableColumns.Count.Value <> answerTable.TableColumns.Count.Value Then
                Return False
            End If
            For i As Integer = 0 To workTable.TableColumns.Count.Value.CastTo(Of Integer)() - 1
                Dim workTableColumn As TableColumn = workTable.TableColumns(i)
                Dim answerTableColumn As TableColumn = answerTable.TableColumns(i)
                If Not IsSameVal_OpenXmlSimpleType(workTableColumn.TotalsRowLabel, answerTableColumn.TotalsRowLabel) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workTableColumn.TotalsRowFunction, answerTableColumn.TotalsRowFunction) Then
                    Return False
                End If
            Next

            Dim workAutoFilter As AutoFilter = workTable.AutoFilter
            Dim answerAutoFilter As AutoFilter = answerTable.AutoFilter
            If Not IsSameVal_OpenXmlSimpleType(workAutoFilter.Reference, answerAutoFilter.Reference) Then
                Return False
            End If
            ' A filter column with HiddenButton set to true has its drop-down button hidden, and
            ' this fails the check even when everything else matches.
            For Each workFilterColumn As FilterColumn In workAutoFilter.Elements(Of FilterColumn)()
                If workFilterColumn.HiddenButton IsNot Nothing AndAlso workFilterColumn.HiddenButton.Value Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
End Class
