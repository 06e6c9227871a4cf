''' <summary>
''' 試験のコースです。Excel エキスパート (ExcelEx) では解答方法の出力が異なります。None はそれ以外のコースです。
''' </summary>
Public Enum CourseApplication
    None
    ExcelEx
End Enum
