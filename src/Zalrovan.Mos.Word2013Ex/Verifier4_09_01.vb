Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-9 ナビゲーション ウィンドウを使用して、文字列を置換する
''' </summary>
Public Class Verifier4_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Spelling without the middle dot; any paragraph that still matches it means at least one
    ''' occurrence was left unreplaced.
    ''' </summary>
    Private Const InvalidText As String = "スパークリングワイン"
    Private Const ValidText As String = "スパークリング・ワイン"

    ''' <summary>
    ''' The check fails if the old spelling is still found, and only then looks for the new
    ''' spelling.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '誤った表記を正しい文字列に置換
        If WorkDocument.GetParagraph(InvalidText, True, True, True) IsNot Nothing Then
            Return False
        End If

        '正しい表記に置換されている
        If WorkDocument.GetParagraph(ValidText, True, True, True) Is Nothing Then
            Return False
        End If

        ' Reached only when the old spelling is absent and the dotted spelling appears in some
        ' paragraph.
        Return True
    End Function

End Class
