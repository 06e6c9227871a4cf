' Checks that worksheet 1 of the work file still agrees with the answer, and that the branch label
' was typed on worksheet 2. Every used answer cell on worksheet 1 whose text contains the label
' must have identical text at the same address in the work file. Column A, rows 4 to 10, of work
' worksheet 2 must contain the label at least once. A separate mistake check requires row 3 of
' columns F and E to pass IsSameString, and the overridden property returns True so that check
' also runs in the real-environment pass.
Imports System.Linq
Imports Zalrovan.Mos.Core


''' <summary>シート見出しに「本店」の文字を入力するVerifier</summary>
Public Class Verifier1_34_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>実環境状態でミスチェックをするかどうか</summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        '        =============================================================
        ' ミス：「売上記録」シートの支店名の部分を編集した結果がコピーされています.
        '        =============================================================
        Dim srcResultWorksheet As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLWorksheet = AnswerOfficeDocument.Worksheet(1)
        For Each cell As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLCell In srcResultWorksheet.CellsUsed()
            ' An exception while reading or comparing a cell is swallowed, so that cell is skipped
            ' and does not fail the check.
            Try
                If cell.GetText().Contains("東京本店") Then
                    Dim targetCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLCell = WorkOfficeDocument.Worksheet(1).Cell(cell.Address)
                    If targetCell Is Nothing Then
                        Return False
                    End If
                    If Not cell.GetText().Equals(targetCell.GetText()) Then

                        Return False
                    End If
                End If
            Catch ex As System.Exception
            End Try
        Next

        '        ===================================
        ' 正解:「売上集計」シートに見出しが入力されている.
        '        ===================================

        Dim isTitleFound As Boolean = False

        ' Rows 4 through 10 inclusive are scanned. A single cell containing the label is enough;
        ' the loop continues after a hit, but the flag never reverts.
        For index As Integer = 4 To 10
            Dim cell As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLCell = WorkOfficeDocument.Worksheet(2).Cell(index, "A")
            If cell.GetText().Contains("東京本店") Then
                isTitleFound = True
            End If
        Next

        If Not isTitleFound Then

            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Column F of row 3 is checked first, then column E. The first failing IsSameString comparison
    ''' returns False.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        '        ===================================================
        ' ミス：「型」と「幅」がコピーされている.
        '        ===================================================
        If Not IsSameString(1, 3, "F", SheetIndexType.OfficeDocument) Then

            Return False
        End If

        If Not IsSameString(1, 3, "E", SheetIndexType.OfficeDocument) Then

            Return False
        End If

        Return True
    End Function

End Class
