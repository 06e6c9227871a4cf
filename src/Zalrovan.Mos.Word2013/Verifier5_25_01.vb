' Checks that the picture at the end of the paragraph holding the target text matches the answer
' file's picture in name and size. The work paragraph's last run must hold exactly one Drawing.
' The answer paragraph is found with the same lookup, and the first Drawing in its last run is the
' reference. The first failing lookup or comparison returns False, so each later check runs only
' after the earlier ones pass.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingWp = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DrawingPictures = DocumentFormat.OpenXml.Drawing.Pictures

Public Class Verifier5_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "睡眠時間"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workTargetPara = MyBase.WorkDocument.GetParagraph(TargetText, False, True, True)
        If workTargetPara Is Nothing Then Return False

        Dim workLastRun = workTargetPara.Elements(Of Run).LastOrDefault
        If workLastRun Is Nothing Then Return False

        Dim workDrawingObject = workLastRun.Elements(Of Drawing)
        ' A run with no picture, or with two pictures, fails here: Count = 2 returns False even if
        ' one of the two would match.
        If workDrawingObject.Count <> 1 Then Return False        ' 図が 1 つであることを要確認
        Dim workDrawing = workDrawingObject(0)

        ' 解答ファイルからの取得と検証
        Dim answerTargetPara = MyBase.AnswerDocument.GetParagraph(TargetText, False, True, True)

        Dim answerLastRun = answerTargetPara.Elements(Of Run).LastOrDefault
        Dim answerDrawing = answerLastRun.Elements(Of Drawing).FirstOrDefault

        ' ①大きさを検証する
        '   以下をチェックする;
        '     picture生成したDrawingオブジェクト内の
        '     「名前」値、「縦横比」（変更なし、初期設定済み）および「サイズ」値
        Dim workPictureProp = workDrawing.Descendants(Of DrawingPictures.NonVisualDrawingProperties).FirstOrDefault
        If workPictureProp Is Nothing Then Return False

        Dim answerPictureProp = answerDrawing.Descendants(Of DrawingPictures.NonVisualDrawingProperties).FirstOrDefault
        ' The non-visual Name is compared before size, so a different picture at the right size
        ' still fails.
        If IsSameVal_OpenXmlSimpleType(workPictureProp.Name, answerPictureProp.Name) = False Then
            Return False
        End If

        ' DrawingオブジェクトのExtent要素のCxならびにCy属性値に有効数字250を適用した判定
        ' （設問に対して不正解値を入力してしまう誤入力例として、Word上での描画操作によって
        '   生じるサイズ値に対して機械的な誤差が判定に影響を与える事態を防ぐ事を目的とする）
        Dim workDrawingExtent = workDrawing.Descendants(Of DrawingWp.Extent).FirstOrDefault
        Dim answerDrawingExtent = answerDrawing.Descendants(Of DrawingWp.Extent).FirstOrDefault

        ' Width and height are compared separately, each with 250 as the third argument, and a
        ' mismatch in either one fails the whole check.
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingExtent.Cx, answerDrawingExtent.Cx, 250) = False Then Return False
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingExtent.Cy, answerDrawingExtent.Cy, 250) = False Then Return False
        Return True
    End Function
End Class
