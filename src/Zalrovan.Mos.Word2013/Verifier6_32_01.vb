' Reads a settings byte array from the registry through WordRegistry and passes only when the byte
' at offset 908 holds 155; the documents themselves are not inspected.
Imports Zalrovan.Mos.[Core]

''' <summary>
''' 文書に対するユーザー補助オプション「すべてのバックグラウンドを表示する」」を確認する
''' </summary>
''' <remarks>
''' レジストリキー
''' <para>HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Word\Options</para>
''' </remarks>
Public Class Verifier6_32_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim settings As Byte() = WordRegistry(Of Byte()).Settings.GetValueByRegistry()
        If settings(908) <> 155 Then Return False
        Return True

    End Function

End Class
