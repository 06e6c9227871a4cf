Imports System.Collections.ObjectModel

''' <summary>
''' 各コースのプログラムから呼ばれる、共通の起動処理です。
''' </summary>
Public Class Main

    ''' <summary>
    ''' 体験版のとき True です。フォームを作る前に設定されます。
    ''' </summary>
    Public Shared Property IsTrial As Boolean

    ''' <summary>
    ''' メニュー画面を表示し、終了するまでメッセージループを実行します。
    ''' </summary>
    Public Shared Sub Main(args As ReadOnlyCollection(Of String), isTrial As Boolean)
        Core.Main.IsTrial = isTrial
        Application.EnableVisualStyles()
        Application.Run(New MenuForm())
    End Sub

End Class
