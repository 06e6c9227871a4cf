' Checks that the 中央町注文数 sheet was copied and the copy renamed 注文数分析. VerifyInner requires both
' sheets in the work document, with the copy placed immediately after the source.
' VerifyInnerMistake requires fewer than four sheets, and cell B1 of the source sheet must match
' the answer document.
Imports Zalrovan.Mos.Core

Public Class Verifier7_30_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"


    Private Const 中央町注文数SheetName As String = "中央町注文数"
    Private Const 注文数分析SheetName As String = "注文数分析"
#End Region

#Region "Types"
#End Region

#Region "Verify"
    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' Indexes are read before the existence check; they are used only after both sheets are
        ' confirmed.
        Dim 中央町注文数Index As Integer = Me.WorkDocument.GetSheetIndex(中央町注文数SheetName)
        Dim 注文数分析Index As Integer = Me.WorkDocument.GetSheetIndex(注文数分析SheetName)

        '「中央町注文数」ワークシートがコピーされ、名前が「注文数分析」に変更されている」を検定する.
        If Me.WorkDocument.GetSheet(中央町注文数SheetName) Is Nothing OrElse
            Me.WorkDocument.GetSheet(注文数分析SheetName) Is Nothing Then
            Return False
        End If

        ' The copy must sit directly after the source: indexes 0 and 1 pass, 0 and 2 fail.
        Return 注文数分析Index = 中央町注文数Index + 1
    End Function

    ''' <summary>
    ''' みっつめの検定処理を行う.
    ''' <br/>ふたつめの検定処理で、不備が混じった箇所に不備が見つかるように検定する.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        ' Four or more sheets means extra sheets were added, so the check fails.
        If Me.WorkDocument.GetSheets().Count >= 4 Then
            Return False
        End If

        Dim 中央町注文数WorkIndex As Integer = Me.WorkDocument.GetSheetIndex(中央町注文数SheetName)
        Dim 中央町注文数AnswerIndex As Integer = Me.AnswerDocument.GetSheetIndex(中央町注文数SheetName)


        ' Compares row 1, column B of the source sheet in both documents.
        If MyBase.IsSameString(中央町注文数WorkIndex, 中央町注文数AnswerIndex, 1, "B", SheetIndexType.Document) = False Then
            Return False
        End If

        Return True
    End Function


#End Region

#Region "検定補助処理"

#End Region

#Region "Declare"

#End Region

End Class
