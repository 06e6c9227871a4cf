''' <summary>
''' 採点結果画面を閉じた後の移動先です。
''' </summary>
Public Enum NavigateOption
    None
    ToRetry
    ToNext
End Enum
