Imports System.IO

''' <summary>
''' 試験の実施を管理します。
''' </summary>
Public Class TestManager

    ''' <summary>
    ''' 唯一のインスタンスです。
    ''' </summary>
    Public Shared ReadOnly Property Instance As New TestManager()

    ''' <summary>
    ''' Office 2013 が使われるとき True です (False のときは 2016)。プログラムの起動時に設定されます。
    ''' </summary>
    Public Property Has2013 As Boolean

    ''' <summary>
    ''' 本番モードの採点で、作業ファイルの代わりに DebugRealPath (Nothing のときは前回の解答ファイル) を採点するとき True です。
    ''' </summary>
    Public Property IsDebugReal As Boolean

    ''' <summary>
    ''' IsDebugReal のときに採点するファイルです。
    ''' </summary>
    Public Property DebugRealPath As FileInfo

    ''' <summary>
    ''' 実施中の試験です。
    ''' </summary>
    Public Property CurrentTestContent As TestContent

    ''' <summary>
    ''' 試験のコースです。
    ''' </summary>
    Public Property CourseApplication As CourseApplication

    ''' <summary>
    ''' 問題集と成績のデータセットです。
    ''' </summary>
    Public Property DataSource As MosDataSet

    ''' <summary>
    ''' 試験が終了したときに発生します。
    ''' </summary>
    Public Event TestFinished(testContent As TestContent)

    ''' <summary>
    ''' 試験が中止されたときに発生します。
    ''' </summary>
    Public Event TestAborted(testContent As TestContent)

    ''' <summary>
    ''' 試験中にエラーが発生したときに発生します。
    ''' </summary>
    Public Event TestErrored(testContent As TestContent)

End Class
