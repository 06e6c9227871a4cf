' Checks the number format of cells F4:H17 on the first sheet against the answer workbook.
' VerifyInner reads each cell's style name through the office-document view and accepts it if the
' name matches the answer. If the name differs, the cell's number format code must be exactly
' NumberFormatCode. VerifyInnerMistake compares the number formats of G4:H17 cell by cell through
' the spreadsheet view, with index 0 used for the sheet. It then requires standard cell styles at
' G3, F4 and G18, and also at I4 when the test mode is Real.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.TestMode
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

''' <summary>
''' 「1-09-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_09_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Format code that a cell with a changed style must carry. String.Equals compares ordinally,
    ''' so the trailing space is part of the match: "#,##0_" without it fails.
    ''' </summary>
    Private Const NumberFormatCode As String = "#,##0_ "

    ''' <summary>
    ''' 正解レポートに対して不正解の操作がされているかチェックするかどうかを示すフラグを取得する
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean

        ' Columns F to H with rows 4 to 17 give 3 × 14 = 42 cells. The first cell that fails ends
        ' the loop with False.
        Dim iFromColumn As Integer = XLHelper.GetColumnNumberFromLetter("F")
        Dim iToColumn As Integer = XLHelper.GetColumnNumberFromLetter("H")

        For iColumn As Integer = iFromColumn To iToColumn
            For iRow As Integer = 4 To 17
                ' The office-document view is reached with Worksheet(1). The format lookups below
                ' use sheet index 0 on WorkDocument.
                Dim wsCellStyle As String = WorkOfficeDocument.Worksheet(1).Cell(iRow, iColumn).Style.Name
                Dim asCellStyle As String = AnswerOfficeDocument.Worksheet(1).Cell(iRow, iColumn).Style.Name

                ' A cell whose style name equals the answer's passes without any format check.
                ' Only cells the user restyled are inspected further.
                If Not wsCellStyle.Equals(asCellStyle) Then
                    Dim cf As CellFormat = WorkDocument.GetCellFormat(0, iRow, iColumn)
                    ' A restyled cell with no CellFormat at all is treated as wrong.
                    If cf Is Nothing Then
                        Return False
                    End If

                    ' The null-conditional check below sends a missing NumberingFormat, or one
                    ' without a FormatCode, to the failing branch.
                    Dim nf As NumberingFormat = WorkDocument.GetNumberingFormat(cf)

                    '表示形式の比較
                    If nf?.FormatCode IsNot Nothing AndAlso nf.FormatCode.HasValue _
                        AndAlso NumberFormatCode.Equals(nf.FormatCode.Value) Then

                    Else
                        '１ページ目とは異なっていて、解答の表示形式と異なっている
                        Return False
                    End If
                End If
            Next
        Next

        Return True

    End Function


    ''' <summary>
    ''' Columns G to H only, so 28 cells. Each work cell's format must match the answer's in one of
    ''' three ways chosen by which sides have a custom NumberingFormat.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim iFromColumn As Integer = GetColumnNumberFromLetter("G")
        Dim iToColumn As Integer = GetColumnNumberFromLetter("H")

        For iColumn As Integer = iFromColumn To iToColumn
            For iRow As Integer = 4 To 17
                'セルの取得
                Dim wCell As CellFormat = WorkDocument.GetCellFormat(0, iRow, iColumn)
                Dim aCell As CellFormat = AnswerDocument.GetCellFormat(0, iRow, iColumn)

                ' Neither side has a CellFormat, so the cell counts as unchanged and is skipped.
                If wCell Is Nothing AndAlso aCell Is Nothing Then

                Else
                    ' Only one side has a CellFormat, so the formats cannot match.
                    If wCell Is Nothing OrElse aCell Is Nothing Then
                        Return False
                    End If

                    '表示形式の取得
                    Dim wNumberingFormat As NumberingFormat = WorkDocument.GetNumberingFormat(wCell)
                    Dim aNumberingFormat As NumberingFormat = AnswerDocument.GetNumberingFormat(aCell)

                    ' Neither side has a custom NumberingFormat, so the built-in NumberFormatId
                    ' values are compared instead. If both ids are absent, the cell passes.
                    If wNumberingFormat Is Nothing AndAlso aNumberingFormat Is Nothing Then
                        If wCell.NumberFormatId Is Nothing AndAlso aCell.NumberFormatId Is Nothing Then

                        ElseIf wCell.NumberFormatId Is Nothing OrElse aCell.NumberFormatId Is Nothing Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(wCell.NumberFormatId, aCell.NumberFormatId) Then
                            Return False
                        End If

                    ElseIf wNumberingFormat Is Nothing OrElse aNumberingFormat Is Nothing Then

                        ' Only one side has a custom format. The cell still passes if that side is
                        ' the work cell and its code is the expected "#,##0_ ". A custom format on
                        ' the answer side alone always fails.
                        If wNumberingFormat IsNot Nothing AndAlso wNumberingFormat.FormatCode IsNot Nothing AndAlso wNumberingFormat.FormatCode.HasValue _
                            AndAlso NumberFormatCode.Equals(wNumberingFormat.FormatCode.Value) Then
                        Else
                            Return False
                        End If


                    Else
                        ' Both sides have custom formats, so their format codes must be equal.
                        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(wNumberingFormat.FormatCode, aNumberingFormat.FormatCode) Then
                            Return False
                        End If
                    End If
                End If
            Next
        Next

        '罫線を消したり、表示形式が標準以外のものがある
        If WorkDocument.IsStandardCellStyle(0, 3, "G") = False Then
            Return False

        ElseIf WorkDocument.IsStandardCellStyle(0, 4, "F") = False Then
            Return False
        End If

        ' The I4 cell is checked only in Real mode; other modes skip it. G3 and F4 above, and G18
        ' below, are checked in every mode.
        If Mode = TestMode.Real Then
            If WorkDocument.IsStandardCellStyle(0, 4, "I") = False Then
                Return False
            End If
        End If

        If WorkDocument.IsStandardCellStyle(0, 18, "G") = False Then
            Return False
        End If

        Return True

    End Function

End Class
