' Passes when the work document's settings contain an EmbedTrueTypeFonts element. Only its
' presence is tested and its value is never read.
Imports Zalrovan.Mos.Core

''' <summary>
''' Section2の検証処理クラス
''' </summary>
Public Class Verifier2_35_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' 文書にフォントを埋め込んでいるか
        If WorkDocument.Settings.EmbedTrueTypeFonts Is Nothing Then
            Return False
        End If
        Return True
    End Function

End Class
