' Checks that F5:F33 on the 優勝記録 sheet has conditional formatting matching the answer file. Once
' the sheet is found, VerifyInner returns whatever IsSameConditionalFormatting gives for
' FormatCellRange against the answer sheet. VerifyInnerMistake always returns True, so the mistake
' pass never fails here, even though IsNeedMistakeCheckAtReal returns True.
Imports Zalrovan.Mos.Core

''' <summary>
''' 条件付き書式 1
''' 「優勝記録」シートのF5:F33の範囲に条件付き書式が設定されていること。
''' 設定内容は、次のいずれかであること。
''' 	-F列の値が重複している場合に、セル内の文字に赤い太字（フォントスタイル）を設定している。
''' 	-F列の値が重複せず１回のみ出現する場合に、セル内の文字に青い太字（フォントスタイル）を設定している。
''' </summary>
Public Class Verifier6_06_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

    ''' <summary>
    ''' 使用するフォーマット指定セル範囲（文字列）
    ''' </summary>
    Private Const FormatCellRange As String = "F5:F33"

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
        ' 内容の指摘なし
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

        '	-F5:F33の範囲に条件付き書式が設定されていること。
        If Me.IsSameConditionalFormatting(sheetIndex, FormatCellRange, answerSheetIndex, Nothing) = False Then
            Return False
        End If

        Return True
    End Function

End Class
