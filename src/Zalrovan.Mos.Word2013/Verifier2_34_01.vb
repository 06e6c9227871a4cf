' Passes only when Word's AllowSelectionFloaties registry value reads 0; the document itself is
' not examined.
Imports Zalrovan.Mos.Core

''' <summary>
''' Section2の検証処理クラス
''' </summary>
Public Class Verifier2_34_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 選択時にミニツールバーを表示する設定は0か
        Dim setting As Integer = WordRegistry(Of Integer).AllowSelectionFloaties.GetValueByRegistry
        ' Any nonzero value fails, not just 1.
        If setting <> 0 Then
            Return False
        End If

        Return True
    End Function

End Class
