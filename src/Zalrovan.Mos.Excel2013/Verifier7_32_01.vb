Imports Zalrovan.Mos.Core

''' <summary>
''' 検定処理.[列/行の書式設定-A-（1）]
''' </summary>
Public Class Verifier7_32_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"


    Private Const WorkSheetName As String = "中央町注文数"


#End Region

#Region "Types"
#End Region

#Region "Verify"
    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex = Me.WorkDocument.GetSheetIndex(WorkSheetName)

        ' A visible G or H means the columns were not hidden.
        If Me.WorkDocument.IsVisibleColumn(sheetIndex, "G") Then
            Return False
        End If

        If Me.WorkDocument.IsVisibleColumn(sheetIndex, "H") Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' みっつめの検定処理を行う.
    ''' <br/>ふたつめの検定処理で、不備が混じった箇所に不備が見つかるように検定する.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim sheetIndex = Me.WorkDocument.GetSheetIndex(Verifier7_32_01.WorkSheetName)

        If Me.WorkDocument.IsVisibleColumn(sheetIndex, "F") = False Then
            Return False
        End If

        If Me.WorkDocument.IsVisibleColumn(sheetIndex, "I") = False Then
            Return False
        End If

        Return True
    End Function


#End Region

#Region "検定補助処理"

#End Region

#Region "Declare"

    ''' <summary>
    ''' みっつめの検定処理を行うフラグを取得する.
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

End Class
