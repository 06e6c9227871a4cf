' Checks two save options: the autosave interval read from the registry must be 7, and the working
' document's settings must contain an embed-TrueType-fonts element.
Imports Zalrovan.Mos.[Core]

''' <summary>
''' 文書に対する自動保存の間隔、フォントの埋め込みについて確認する
''' </summary>
''' <remarks>
''' レジストリキー
''' <para>HKEY_CURRENT_USER\Software\Microsoft\Office\15.0\Word\Options</para>
''' 自動保存の間隔
''' <para>AutosaveInterval。dword（4バイト）。10進数。値は7[0x00000007]である</para>
''' フォントの埋め込み
''' <para>EmbedTrueTypeFonts</para>
''' </remarks>
Public Class Verifier6_33_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim autoSaveInterval As Integer = WordRegistry(Of Integer).AutosaveInterval.GetValueByRegistry()
        If autoSaveInterval <> 7 Then Return False

        ' UIから確認不可能
        If WorkDocument.Settings.EmbedTrueTypeFonts Is Nothing Then
            Return False
        End If

        ' Only the element's presence counts; its value attribute is never read.
        Return True

    End Function

End Class
