' Checks that the "heading 1" style of the worked document has a single or words-only underline,
' and that its spacing after, in line units, equals the answer document's. Each missing piece in
' the worked document returns False before it is used, while the answer document's values are read
' without checks.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


Public Class Verifier2_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '適用対象の段落スタイル名
        Const targetStyleName As String = "heading 1"

        'スタイルの取得
        Dim s1 As Style = MyBase.WorkDocument.GetStyleByName(targetStyleName)
        If s1 Is Nothing Then Return False
        Dim s2 As Style = MyBase.AnswerDocument.GetStyleByName(targetStyleName)
        '下線を取得
        Dim u1 As Underline = MyBase.WorkDocument.GetUnderline(s1)
        If u1 Is Nothing Then Return False
        Dim u2 As Underline = MyBase.AnswerDocument.GetUnderline(s2)

        '単一下線（または単語のみ下線）であること
        If u1.Val.Value <> UnderlineValues.Single AndAlso Not u1.Val.Value = UnderlineValues.Words Then
            Return False
        End If

        '段落後の間隔を取得（利用する）
        Dim sbl1 As SpacingBetweenLines = MyBase.WorkDocument.GetSpacingBetweenLines(s1)
        If sbl1 Is Nothing Then Return False

        Dim sbl2 As SpacingBetweenLines = MyBase.AnswerDocument.GetSpacingBetweenLines(s2)

        ' AfterLines holds spacing in hundredths of a line, so spacing set only in points (After)
        ' leaves it Nothing and fails here.
        If sbl1.AfterLines Is Nothing Then Return False
        '比較
        Return sbl1.AfterLines.Value.Equals(sbl2.AfterLines.Value)


    End Function
End Class
