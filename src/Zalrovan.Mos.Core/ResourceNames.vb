''' <summary>
''' 実行中のプログラムのリソースにある文字列の名前です。
''' </summary>
Public Enum ResourceNames
    ''' <summary>
    ''' Names of string resources; values count up from 0 in declared order.
    ''' </summary>
    SupportSiteUrl
    QuestionFileNameFormat
    ResourceFileNameFormat
    AnswerFileNameFormat
    InstructionBase
End Enum
