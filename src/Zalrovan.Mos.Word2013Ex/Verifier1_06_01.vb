' Passes when a template file named FileName exists in the roaming quick-styles folder from
' SettingsWorkerBase. Neither document is opened, and the file's contents are not read.
Imports System
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.IO

Public Class Verifier1_06_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 保存されているテンプレートのファイル名
    ''' </summary>
    Private Const FileName As String = "お便りのスタイル.dotx"

    ''' <summary>
    ''' 確認処理固有の動作
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        'ユーザー設定のクイックスタイル保存フォルダー
        Dim quickStylesDir As DirectoryInfo = SettingsWorkerBase.GetRoamingQuickStylesPath()

        'フォルダーの中に、目的のファイルがあるか
        Dim file As New FileInfo(Path.Combine(quickStylesDir.FullName, FileName))

        Return file.Exists

    End Function

End Class
