''' <summary>
''' TaskDialog で押されたボタンです。
''' </summary>
Public Enum TaskDialogResult
    None
    OK
    Cancel
    Retry
    Yes
    No
    Close
End Enum

''' <summary>
''' TaskDialog に表示するボタンです (TDCBF_* の値)。
''' </summary>
<Flags()>
Public Enum TaskDialogButtons
    OK = &H1
    Yes = &H2
    No = &H4
    Cancel = &H8
    Retry = &H10
    Close = &H20
End Enum

''' <summary>
''' TaskDialog に表示するアイコンです (システムアイコンのリソース ID)。
''' </summary>
Public Enum TaskDialogIcon
    Question = 32514
End Enum
