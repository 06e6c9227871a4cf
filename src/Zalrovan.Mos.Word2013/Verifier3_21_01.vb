' Passes only when a paragraph matching the fixed product-name text is found in the candidate's
' document. The formatting of that paragraph is not examined.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-21-01の検定クラス
''' </summary>
Public Class Verifier3_21_01
    Inherits AbstractWordprocessingDocumentVerifier

    '復唱する文字列
    Private Const MeanText As String = "レスキューフーズ「レスキュン®」"

    ''' <summary>
    ''' 検定
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '指定テキストの段落を取得
        Dim paragraph As Paragraph = WorkDocument.GetParagraph(MeanText, True, False, True)
        If paragraph Is Nothing Then
            Return False
        End If

        Return True
    End Function
End Class
