' Confirms that the table over A3:F23 on the target sheet has been converted back to a range, then
' checks that header cells A3 to F3 match the answer document in bold, font color, font size,
' fill, alignment, cell style and wrap text. Both documents look up the sheet by the same name,
' and each check receives the work and answer sheet indexes together. The first mismatch returns
' False, so later columns and properties are never examined.
Imports System
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' 5-32の検証を行います
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_32_01
    Inherits AbstractSpreadsheetVerifier

    '対象のシート名
    Const TargetSheetName As String = "研修受講対象者"

    ''' <inheritdoc/>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        'テーブル解除の確認
        Dim workTable As DocumentFormat.OpenXml.Spreadsheet.Table = Me.WorkDocument.GetTables(workIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("A3:F23"))
        ' A table whose reference is exactly "A3:F23" means the conversion was not done, but a
        ' table with any other reference passes this step.
        If workTable IsNot Nothing Then
            Return False
        End If

        ' Converting the letters to column numbers lets the loop cover A through F inclusive,
        ' which is six cells of row 3, whatever base the numbering uses.
        Dim startIndex As Integer = Zalrovan.Mos.Core.SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim endIndex As Integer = Zalrovan.Mos.Core.SpreadsheetDocument.GetColumnNumberFromLetter("F")
        For i = startIndex To endIndex
            ' A3～F3 太字
            If Not Me.IsSameCellFontBold(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 色
            If Not Me.IsSameCellFontColor(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 フォントサイズ
            If Not Me.IsSameCellFontSize(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 塗りつぶしの色
            If Not Me.IsSameCellFill(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 配置
            If Not Me.IsSameCellAlignment(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 セルのスタイル
            If Not Me.IsSameCellStyle(workIndex, 3, i, answerIndex) Then
                Return False
            End If
            ' A3～F3 折り返て全体を表示するかどうか
            If Not Me.IsSameCellWrapText(workIndex, 3, i, answerIndex) Then
                Return False
            End If
        Next

		' Reached only when no A3:F23 table remains and all seven properties matched in every
		' column.
		Return True
    End Function

End Class
