''' <summary>
''' 成績画面の問題ボタンの種類です。
''' </summary>
Public Enum QuestionButtonClickType
    Retry
    ViewAnswer
    ViewMovie
End Enum
