' Passes when a file with the fixed template name exists in the roaming QuickStyles folder from
' SettingsWorkerBase; the file is never opened.
Imports System.IO
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-06-01 現在のスタイルセットを、ドキュメント テンプレート [ご案内用スタイル] としてユーザー テンプレートのフォルダーに保存する
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const FileName As String = "ご案内用スタイル.dotx"

    Protected Overrides Function VerifyInner() As Boolean

        ' Documents/Office のカスタムテンプレート保存場所（スタイルセット)
        Dim documetpath As DirectoryInfo = SettingsWorkerBase.GetRoamingQuickStylesPath

        ' Only existence is tested, so any file with this name passes.
        Dim FileInfo As New System.IO.FileInfo(System.IO.Path.Combine(documetpath.FullName, FileName))
        Return FileInfo.Exists


    End Function
End Class
