''' <summary>
''' 試験中に Office のウィンドウと並べて表示するフォームです。
''' </summary>
Public Interface ITileForm
End Interface
