''' <summary>
''' 試験の実施モードです。練習モードは模範解答と比較し、本番モードは問題ファイルと比較して採点します。
''' </summary>
Public Enum TestMode
    Practice
    Real
End Enum
