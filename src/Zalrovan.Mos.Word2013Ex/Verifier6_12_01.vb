' Checks two pictures in the work document against the answer document, each picture found by the
' Name on its picture properties. VerifyInner calls IsValidTarget once for each file name constant
' and stops at the first failure. IsValidTarget reads both documents in step: it goes from the
' matching picture to the Run just before the one that holds it, and compares that run's field
' instruction and anchor offset.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>
''' 「総合演習２」の4章の確認処理を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_12_01
  Inherits AbstractWordprocessingDocumentVerifier


  '検証対象の画像のファイル名
  Private Const TargetFileName1 As String = "ガーデニング02（マーガレット）_400x600.jpg"
  ''' <summary>
  ''' Names are compared with String.Equals, which is ordinal and case-sensitive, so the full name
  ''' must match exactly, including an upper- or lower-case extension such as .jpg or .JPG.
  ''' </summary>
  Private Const TargetFileName2 As String = "ガーデニング01（マリーゴールド）_600x400.JPG"

  Protected Overrides Function VerifyInner() As Boolean

    ' 対象の画像が図の位置のオプションで挿入されているか
    If Not Me.IsValidTarget(TargetFileName1) Then
      Return False
    End If

    If Not Me.IsValidTarget(TargetFileName2) Then
      Return False
    End If

    'すべてのテストにパスしました
    Return True
  End Function

  Private Function IsValidTarget(fileName As String) As Boolean

    ' 図形の名称を検索し、存在しない場合は検証を終了する
    ' 検証対象の図形を取得する
    Dim workNonVisualDrawingProperties = _
        Me.WorkDocument.Body _
        .Descendants(Of Drawing.Pictures.NonVisualDrawingProperties) _
        .FirstOrDefault(Function(cNvPr As Drawing.Pictures.NonVisualDrawingProperties) (fileName.Equals(CStr(cNvPr.Name))))
    ' Only the first picture whose Name matches is used; a work document with no such picture
    ' fails here, and the answer lookup that follows takes its first match the same way.
    If workNonVisualDrawingProperties Is Nothing Then
      Return False
    End If

    ' 回答の画像を取得する(NonVisualDrawingProperties)
    Dim answerNonVisualDrawingProperties = _
        Me.AnswerDocument.Body _
        .Descendants(Of Drawing.Pictures.NonVisualDrawingProperties) _
        .FirstOrDefault(Function(cNvPr As Drawing.Pictures.NonVisualDrawingProperties) (fileName.Equals(CStr(cNvPr.Name))))


    ' 図の親Run（作業）を取得する
    Dim workImageRun = workNonVisualDrawingProperties.Ancestors(Of Wordprocessing.Run).FirstOrDefault.PreviousSibling(Of Wordprocessing.Run)()

    ' IF文のSimpleFieldを取得する（作業）
    Dim workSimpleField = workImageRun.Descendants(Of Wordprocessing.SimpleField).FirstOrDefault()

    ' 図の親Run（回答）を取得する
    Dim answerImageRun = answerNonVisualDrawingProperties.Ancestors(Of Wordprocessing.Run).FirstOrDefault.PreviousSibling(Of Wordprocessing.Run)()

    ' IF文のSimpleFieldを取得する（回答）
    Dim answerSimpleField = answerImageRun.Descendants(Of Wordprocessing.SimpleField).FirstOrDefault()

    ' IF関数の条件（fldSimple)を比較する
    If Not Me.IsSameVal_OpenXmlSimpleType(workSimpleField.Instruction, answerSimpleField.Instruction) Then
      Return False
    End If

    ' AlternateContentから、Drawing要素を取得する(作業)
    Dim workDrawing = workImageRun.Elements(Of AlternateContent).FirstOrDefault.Descendants(Of Wordprocessing.Drawing).FirstOrDefault
    ' Anchor要素内のVerticalPositionの値を取得する
    Dim workVerticalPosition = workDrawing.Anchor.VerticalPosition
    ' AlternateContentから、Drawing要素を取得する(回答)
    Dim answerDrawing = answerImageRun.Elements(Of AlternateContent).FirstOrDefault.Descendants(Of Wordprocessing.Drawing).FirstOrDefault
    ' Anchor要素内のVerticalPositionの値を取得する
    Dim answerVerticalPosition = answerDrawing.Anchor.VerticalPosition
    ' The field and the drawing both come from the same preceding Run, the drawing through that
    ' run's first AlternateContent. Only PositionOffset of the anchor's VerticalPosition is
    ' compared, with 3000UI passed as a third argument to the inherited comparer.
    If Not Me.IsSameVal_OpenXmlLeafElement(workVerticalPosition.PositionOffset, answerVerticalPosition.PositionOffset, 3000UI) Then
      Return False
    End If
    Return True
  End Function

End Class
