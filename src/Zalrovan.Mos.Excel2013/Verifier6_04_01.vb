' Checks column widths on the 優勝記録 sheet. VerifyInnerMistake fails when the sheet is missing or
' when IsBestFitColumn reports column H as best-fit. VerifyInner requires column A to pass
' IsSameColumnWidth with 0.25, then walks columns B through G. Column F passes if it is best-fit
' or passes the same width comparison; every other column must be best-fit.
Imports Zalrovan.Mos.Core

''' <summary>
''' セルの編集 2
''' 「優勝記録」シートの列の幅を調整するとき、次のようにしなければならない。
'''	-A列:0.25
'''	-B列:自動調整
'''	-C列:自動調整
'''	-D列:自動調整
'''	-E列:自動調整
'''	-F列:0.25
'''	-G列:自動調整
''' </summary>
Public Class Verifier6_04_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

    ''' <summary>
    ''' 指摘をするか
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' 指摘専用の検証処理
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)

        ' 必須シートがない場合は不正解とする
        If sheetIndex < 0 Then
            Return False
        End If

        'H列の幅が自動調整になっている場合
        'f(w,H)=True Then Fail
        If Me.WorkDocument.IsBestFitColumn(sheetIndex, "H") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' 必須シートがない場合は不正解とする
        If sheetIndex < 0 Then
            Return False
        End If

        ' A列の幅が0.25であるか
        If Me.IsSameColumnWidth(sheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 0.25) = False Then
            Return False
        End If

        '   -B列:自動調整
        '   -C列:自動調整
        '   -D列:自動調整
        '   -E列:自動調整
        '   -F列:0.25
        '   -G列:自動調整
        Dim columnStart As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
        Dim columnEnd As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("G")

        While columnStart <= columnEnd
            ' Each Case compares against the number computed for F. When columnStart reaches F and
            ' the column is best-fit, AndAlso skips the width comparison and the column passes.
            ' Only a column that is neither best-fit nor a width match fails.
            Select Case columnStart
                Case SpreadsheetDocument.GetColumnNumberFromLetter("F")
                    If Me.WorkDocument.IsBestFitColumn(sheetIndex, columnStart) = False AndAlso Me.IsSameColumnWidth(sheetIndex, answerSheetIndex, columnStart, 0.25) = False Then
                        Return False
                    End If
                Case Else
                    ' Columns B, C, D, E and G take this branch and must be best-fit.
                    If Me.WorkDocument.IsBestFitColumn(sheetIndex, columnStart) = False Then
                        Return False
                    End If
            End Select
            columnStart += 1
        End While

        Return True
    End Function

End Class
