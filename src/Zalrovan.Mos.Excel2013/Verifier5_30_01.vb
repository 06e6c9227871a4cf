' Checks column visibility on the target sheet using the work document only. Column G must be
' hidden, and in the mistake pass its neighbours F and H must both remain visible. No answer
' workbook is consulted.
Imports Zalrovan.Mos.Core

''' <summary>
''' G列1行目～23行目が[オ]であることを確認します。(非表示: G列1行目～23行目)[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_30_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' The result depends only on what IsVisibleColumn reports for G; the cell contents of G
        ' are not examined.
        If WorkDocument.IsVisibleColumn(sheetIndex, "G") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Hiding a range wider than G, for example F:H, fails here even though G itself is hidden.
        If Not WorkDocument.IsVisibleColumn(sheetIndex, "F") Then
            Return False
        End If

        If Not WorkDocument.IsVisibleColumn(sheetIndex, "H") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探しを行う必要がある場合にTrue
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property
End Class
