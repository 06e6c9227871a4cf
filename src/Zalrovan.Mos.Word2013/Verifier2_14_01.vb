' Checks a drawn object that shares its run parent with the picture from the given file. The
' picture is used only to locate that parent. The first run there carrying AlternateContent must
' hold a graphic whose text equals the answer's. Its anchored vertical offset must also lie within
' 15000 EMU of the answer's.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DD = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

Public Class Verifier2_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象ファイル
    ''' </summary>
    Const FileName As String = "culture1_pic_bp.jpg"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim dr1 As Drawing = MyBase.WorkDocument.GetDrawing(FileName)
        If dr1 Is Nothing Then Return False

        '同一段落に設定されているRunの後に図を挿入する
        Dim r11 As Run = dr1.Ancestors(Of Run).FirstOrDefault
        Dim rs1 As IEnumerable(Of Run) = r11.Parent.Elements(Of Run)
        ' Only direct AlternateContent children count, and the first such run in document order is
        ' used, whether it comes before or after the picture's run.
        Dim rs12 As IEnumerable(Of Run) = rs1.Where(Function(r) 0 < r.Elements(Of AlternateContent).Count)
        If rs12 Is Nothing OrElse rs12.Count = 0 Then Return False
        Dim r12 As Run = rs12.FirstOrDefault
        Dim gphs1 As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Graphic) = r12.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)
        If gphs1 Is Nothing OrElse gphs1.Count = 0 Then Return False
        Dim gph1 As DocumentFormat.OpenXml.Drawing.Graphic = gphs1.FirstOrDefault
        ' Climbing from the graphic back to its Drawing finds the drawing inside the
        ' AlternateContent branch that holds it, and its Anchor supplies the position.
        Dim dr12 As Drawing = gph1.Ancestors(Of Drawing).FirstOrDefault
        Dim drw1 As DD.Anchor = dr12.Elements(Of DD.Anchor).FirstOrDefault
        '回答
        Dim dr2 As Drawing = MyBase.AnswerDocument.GetDrawing(FileName)

        Dim r21 As Run = dr2.Ancestors(Of Run).FirstOrDefault
        Dim rs21 As IEnumerable(Of Run) = r21.Parent.Elements(Of Run)
        Dim rs22 As IEnumerable(Of Run) = rs21.Where(Function(r) 0 < r.Elements(Of AlternateContent).Count)
        Dim r22 As Run = rs22.FirstOrDefault

        'テキストの開始から15行相当以内
        Dim gphs2 As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Graphic) = r22.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)
        Dim gph2 As DocumentFormat.OpenXml.Drawing.Graphic = gphs2.FirstOrDefault
        Dim dr22 As Drawing = gph2.Ancestors(Of Drawing).FirstOrDefault
        Dim drw2 As DD.Anchor = dr22.Elements(Of DD.Anchor).FirstOrDefault

        '同じ行と判定（位置の上下が入れ替わっていないか・・・首なし判定に利用）
        If Not gph2.InnerText.Equals(gph1.InnerText) Then Return False

        '位置のチェック
        Dim y1 As Integer = drw1.VerticalPosition.PositionOffset.InnerText
        Dim y2 As Integer = drw2.VerticalPosition.PositionOffset.InnerText
        '人が確認した印象からの誤差
        Dim e As Integer = 15000 'emu (例・・・製品・サービスの開発、企画、…！）
        ' Example: an answer offset of 100000 accepts 85000 through 115000, and 84999 fails; 15000
        ' EMU is about 1.2 points.
        If (y2 - e) > y1 OrElse y1 > (y2 + e) Then Return False

        Return True

    End Function
End Class
