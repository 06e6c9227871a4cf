' Checks that the picture from the given file sits in a paragraph at the same child position
' within its parent as in the answer document. It also checks that no run before the picture's run
' in that paragraph holds text.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

Public Class Verifier2_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象ファイル
    ''' </summary>
    Const FileName As String = "culture1_pic_bp.jpg"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '元ファイルの段落位置取得
        Dim dr1 As Drawing = MyBase.WorkDocument.GetDrawing(FileName)
        If dr1 Is Nothing Then Return False
        Dim p1 As Paragraph = dr1.Ancestors(Of Paragraph).First
        '回答ファイルの段落位置取得
        Dim dr2 As Drawing = MyBase.AnswerDocument.GetDrawing(FileName)
        Dim p2 As Paragraph = dr2.Ancestors(Of Paragraph).First
        '位置が同じ
        If p2.Parent.IndexOf(p2) <> p1.Parent.IndexOf(p1) Then Return False
        '元ファイルの画像部分以外にRunが設定されていないこと
        Dim pr1 As Run = dr1.Ancestors(Of Run).FirstOrDefault
        Dim rs As IEnumerable(Of Run) = p1.Elements(Of Run)
        ' ei is the picture run's index among the paragraph's direct runs; the loop checks runs 0
        ' to ei and skips the picture run itself, so a picture at index 2 checks runs 0 and 1.
        Dim ei = rs.IndexOf(pr1)
        For i = 0 To ei
            Dim r = rs(i)
            If pr1.Equals(r) Then Continue For
            If 0 < r.Elements(Of Text).Count Then Return False
        Next

        Return True

    End Function

End Class
