Imports System.IO
Imports System.Net

''' <summary>
''' Lists the updates newer than the installed version and applies them: each update's program
''' file is downloaded from the support site into the work folder and run.
''' </summary>
Public Class UpdatePanel

#Region "Constructor"
    ''' <summary>
    ''' .ctor
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The grid binds its columns to the fields of the list it first gets, so that list is an
        ' empty update list rather than nothing.
        Me.UpdateInfoBindingSource.DataSource = New MosDataSet().UpdateInfo

    End Sub
#End Region

#Region "Public Method"
    ''' <summary>
    ''' 更新プログラムを一覧に表示し、利用者が了承したものを古いバージョンから順に適用します。
    ''' 一覧がまだ読まれていないときは、先にサポートサイトから読み込みます。
    ''' </summary>
    Public Sub ApplyUpdates()
        If UpdateManager.Instance.UpdateInfo Is Nothing Then
            UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
        End If

        Dim updateInfo As MosDataSet = UpdateManager.Instance.UpdateInfo
        Me.BindDataSource(updateInfo)
        If updateInfo Is Nothing OrElse updateInfo.UpdateInfo.Count = 0 Then
            Exit Sub
        End If

        If MessageBox.Show("更新プログラムを適用しますか？", AssemblyUtility.GetApplicationName(Nothing),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Updates are applied oldest first. The first one that cannot be started stops the rest,
            ' and the version applied last is recorded.
            Dim rows As List(Of MosDataSet.UpdateInfoRow) = updateInfo.UpdateInfo.OrderBy(Function(row) New Version(row.Version)).ToList()
            For Each row As MosDataSet.UpdateInfoRow In rows
                Dim programFileInfo As New FileInfo(Path.Combine(FileUtility.WorkPath.FullName, row.FileName))
                Using client As New WebClient()
                    client.DownloadFile(UpdateManager.Instance.GetSupportSiteFileUri(row.FileName), programFileInfo.FullName)
                End Using

                ' 更新プログラムにはプログラムのフォルダーを渡し、終了を待ちます。
                If Not FileUtility.RunElevated(programFileInfo.FullName, String.Format("""{0}""", Application.StartupPath), Me.ParentForm, True) Then
                    Exit For
                End If
                Me.SaveLastUpdate(row)
            Next

        Finally
            Me.Cursor = Cursors.Default
        End Try

        UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
        Me.BindDataSource(UpdateManager.Instance.UpdateInfo)
    End Sub
#End Region

#Region "Private Method"
    ''' <summary>
    ''' 一覧と説明を更新します。
    ''' </summary>
    Private Sub BindDataSource(updateInfo As MosDataSet)
        If updateInfo Is Nothing Then
            Me.UpdateInfoBindingSource.DataSource = Nothing
            Me.DescriptionLabel.Text = "サポートサイトに接続できませんでした。"
            Exit Sub
        End If

        Me.UpdateInfoBindingSource.DataSource = updateInfo.UpdateInfo
        If updateInfo.UpdateInfo.Count = 0 Then
            Me.DescriptionLabel.Text = "新しい更新プログラムはありません。"
        Else
            Me.DescriptionLabel.Text = "新しい更新プログラムがあります。"
        End If
    End Sub

    ''' <summary>
    ''' 適用した更新プログラムのバージョンを設定に、日付をデータセットの LastUpdate テーブルに記録します。
    ''' </summary>
    Private Sub SaveLastUpdate(row As MosDataSet.UpdateInfoRow)
        SettingUtility.Instance.LastUpdateVersion = row.Version

        Dim lastUpdate As MosDataSet.LastUpdateDataTable = TestManager.Instance.DataSource.LastUpdate
        If lastUpdate.Count = 0 Then
            lastUpdate.AddLastUpdateRow(row.ReleaseDate)
        Else
            lastUpdate(0).ProgramFile = row.ReleaseDate
        End If
    End Sub
#End Region

End Class
