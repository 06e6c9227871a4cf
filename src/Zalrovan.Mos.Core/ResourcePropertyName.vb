''' <summary>
''' 実行中のプログラムのリソースにある画像の名前です。
''' </summary>
Public Enum ResourcePropertyName
    Title
End Enum
