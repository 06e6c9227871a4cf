' Checks that the workbook theme name is exactly イオン ボードルーム.
Imports Zalrovan.Mos.Core

''' <summary>
''' 検定処理.[テーマ]
''' </summary>
Public Class Verifier7_33_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"

#End Region

#Region "Types"

#End Region

#Region "Verify"

    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean

        'ドキュメントのテーマ名を取得.
        Dim themeNameAtWorkDocument As String = CStr(Me.WorkDocument.GetWorkBookTheme.Name)

        '「テーマが「イオン ボードルーム」に変更されていること」を検定する.
        If "イオン ボードルーム".Equals(themeNameAtWorkDocument) = False Then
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
