''' <summary>
''' 問題ファイルを開いた後に Office アプリケーションを出題用に設定し、作業後に元に戻すクラス
''' </summary>
Public MustInherit Class AbstractStartupWorker

    ''' <summary>問題ファイルを開いている Office アプリケーション</summary>
    Public Property OfficeManager As AbstractOfficeManager

    ''' <summary>
    ''' 作業前処理(問題ファイルを開いた後)
    ''' </summary>
    Public MustOverride Sub InitializeStartup()

    ''' <summary>
    ''' 作業後処理(Verify後)
    ''' </summary>
    Public MustOverride Sub RollbackStartup()

End Class
