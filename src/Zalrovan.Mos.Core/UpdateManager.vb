Imports System.IO
Imports System.Net

''' <summary>
''' サポートサイトにある更新プログラムの情報を管理します。
''' </summary>
Public Class UpdateManager

#Region "singleton"
    ''' <summary>
    ''' singletonを実現するためのインスタンス
    ''' </summary>
    Private Shared _instance As New UpdateManager
    ''' <summary>
    ''' 唯一のインスタンスを返す
    ''' </summary>
    Public Shared ReadOnly Property Instance() As UpdateManager
        Get
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' The private constructor keeps _instance as the only instance.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' 更新プログラムの一覧のファイル名です。サポートサイトの URL からの相対で読みます。
    ''' 一覧は MosDataSet の UpdateInfo テーブルの XML です。
    ''' </summary>
    Private Const UpdateInfoFileName As String = "UpdateInfo.xml"

    Private _updateInfo As MosDataSet = Nothing
    ''' <summary>
    ''' 導入済みのバージョンより新しい更新プログラムの情報 (UpdateInfo テーブル) です。
    ''' 読み込む前と、サポートサイトから読めなかったときは Nothing です。
    ''' </summary>
    Public ReadOnly Property UpdateInfo As MosDataSet
        Get
            Return _updateInfo
        End Get
    End Property

    ''' <summary>
    ''' 最後に適用した更新プログラムの日付です (データセットの LastUpdate テーブル)。適用していないときは空文字です。
    ''' </summary>
    Public ReadOnly Property LastUpdateProgramFile As String
        Get
            Dim dataSource As MosDataSet = TestManager.Instance.DataSource
            If dataSource Is Nothing OrElse dataSource.LastUpdate.Count = 0 Then
                Return String.Empty
            End If
            Return dataSource.LastUpdate(0).ProgramFile.ToString("yyyy/MM/dd")
        End Get
    End Property

    ''' <summary>
    ''' 導入済みのバージョンです。Version ファイルのバージョンと、最後に適用した更新プログラムのバージョンの新しいほうです。
    ''' </summary>
    Private ReadOnly Property InstalledVersion As Version
        Get
            Dim currentVersion As New Version(FileUtility.GetCurrentVersion())
            Dim lastUpdateVersion As String = SettingUtility.Instance.LastUpdateVersion
            If Not String.IsNullOrEmpty(lastUpdateVersion) AndAlso currentVersion < New Version(lastUpdateVersion) Then
                Return New Version(lastUpdateVersion)
            End If
            Return currentVersion
        End Get
    End Property

    ''' <summary>
    ''' サポートサイトにあるファイルの URI を取得します。サポートサイトの URL はプログラムのリソース (SupportSiteUrl) です。
    ''' </summary>
    ''' <param name="fileName">サポートサイトの URL からの相対のファイル名。</param>
    Public Function GetSupportSiteFileUri(fileName As String) As Uri
        Return New Uri(New Uri(AssemblyUtility.GetResourceText(ResourceNames.SupportSiteUrl)), fileName)
    End Function

    ''' <summary>
    ''' サポートサイトから更新プログラムの一覧を読み直し、導入済みのバージョンより新しいものだけを UpdateInfo に残します。
    ''' 終わると UpdateInfoChanged を発生させます。メニュー画面からは別スレッドで呼ばれます。
    ''' </summary>
    Public Sub ReloadUpdateInfoBySupportSite()
        Dim updateInfo As New MosDataSet
        Try
            Using client As New WebClient()
                Using stream As Stream = client.OpenRead(Me.GetSupportSiteFileUri(UpdateInfoFileName))
                    updateInfo.ReadXml(stream)
                End Using
            End Using

            ' For example, with 5.00.1100.00 installed, 5.00.1000.00 and 5.00.1100.00 are removed
            ' and 5.00.1200.00 stays.
            Dim installedVersion As Version = Me.InstalledVersion
            For Each row As MosDataSet.UpdateInfoRow In updateInfo.UpdateInfo.ToArray()
                If New Version(row.Version) <= installedVersion Then
                    row.Delete()
                End If
            Next
            updateInfo.AcceptChanges()

        Catch ex As WebException
            ' サポートサイトに接続できないときは、更新プログラムはないものとします。(このメソッドは
            ' 別スレッドで動くため、ログは書きません。)
            updateInfo = Nothing
        End Try

        _updateInfo = updateInfo
        RaiseEvent UpdateInfoChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' UpdateInfo が読み直されたときに発生します。ReloadUpdateInfoBySupportSite を呼んだスレッドで発生します。
    ''' </summary>
    Public Event UpdateInfoChanged(sender As Object, e As EventArgs)

End Class
