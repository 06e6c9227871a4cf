' Five verifiers each check one formatting result in WorkDocument through VerifyInner, which
' returns False at the first failed check and True only when every check passes. Two of them
' inspect only the work document: a break in a paragraph found by text, and the frame settings of
' a one-character paragraph. The other three find the same picture, text box or rectangle in both
' WorkDocument and AnswerDocument, then compare its position attributes with
' IsSameVal_OpenXmlSimpleType and IsSameVal_OpenXmlLeafElement. Work-side lookups are
' null-checked, but answer-side lookups are used directly, so the answer document must contain
' each matching element.
Imports System.Text.RegularExpressions

Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
Imports OpenXmlA = DocumentFormat.OpenXml.Drawing
Imports pic = DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape

''' <summary>
''' 文字列の手動改ページ
''' </summary>
Public Class Verifier6_10_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetText As String = "日本の自然遺産"

	Protected Overrides Function VerifyInner() As Boolean
		Dim workPara As Paragraph = WorkDocument.GetParagraph(TargetText, False, True, True)
		If workPara Is Nothing Then
			Return False
		End If
		' Only the first run of the paragraph is examined, so a break placed in any later run
		' makes the check fail.
		Dim workRun As Run = workPara.Elements(Of Run).FirstOrDefault
		If workRun Is Nothing Then
			Return False
		End If

		'改行
		Dim workBreak = workRun.Elements(Of [Break]).FirstOrDefault
		' A break with no Type attribute is rejected along with every type other than Column.
		If workBreak Is Nothing OrElse workBreak.Type Is Nothing _
			OrElse workBreak.Type.Value <> BreakValues.Column Then
			Return False
		End If

		Return True
	End Function
End Class

''' <summary>
''' ドロップキャップ
''' </summary>
Public Class Verifier6_11_01
	Inherits AbstractWordprocessingDocumentVerifier

	Public Const MeanText As String = "世"

	Protected Overrides Function VerifyInner() As Boolean

		' The paragraph's whole Text must equal MeanText exactly, so a paragraph holding that
		' character plus any other text is not matched.
		Dim workPara = WorkDocument.Paragraphs.Where(Function(p) MeanText.Equals(p.Text)).FirstOrDefault
		If workPara Is Nothing Then
			Return False
		End If
		' Lines must be exactly 4, while HorizontalSpace passes when it is absent and fails only
		' when present with a string other than "0", so "00" would fail.
		Dim pPr = workPara.ParagraphProperties
		If pPr Is Nothing Then
			Return False
		End If

		'フレーム
		Dim frame = pPr.FrameProperties
		'本文中の行数(4行分)
		If frame Is Nothing OrElse frame.Lines.Value <> 4 Then
			Return False
		End If
		'本文との間隔0
		If frame.HorizontalSpace IsNot Nothing AndAlso Not "0".Equals(frame.HorizontalSpace.Value) Then
			Return False
		End If

		Return True
	End Function

End Class

''' <summary>
''' 図の位置
''' </summary>
Public Class Verifier6_12_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetFileName As String = "252009_419496004790189_764622442_n.jpg"

	Protected Overrides Function VerifyInner() As Boolean

		' The picture is located in each document by the first non-visual properties element whose
		' Name equals TargetFileName.
		Dim tPic = WorkDocument.Body.Descendants(Of pic.NonVisualDrawingProperties)().FirstOrDefault(Function(pic) pic.Name IsNot Nothing AndAlso TargetFileName.Equals(pic.Name.Value))
		Dim aPic = AnswerDocument.Body.Descendants(Of pic.NonVisualDrawingProperties)().FirstOrDefault(Function(pic) pic.Name IsNot Nothing AndAlso TargetFileName.Equals(pic.Name.Value))
		' Both names equal TargetFileName once found, so this mainly confirms that the answer-side
		' lookup succeeded.
		If Not IsSameVal_OpenXmlSimpleType(tPic.Name, aPic.Name) Then
			Return False
		End If

		Dim tDrawing = tPic.Ancestors(Of Drawing).FirstOrDefault
		Dim aDrawing = aPic.Ancestors(Of Drawing).FirstOrDefault
		' Only a floating Anchor under the Drawing is accepted; an inline picture has no Anchor
		' and fails here.
		Dim tAnchor = tDrawing.Elements(Of Anchor).FirstOrDefault
		If tAnchor Is Nothing Then
			Return False
		End If
		Dim aAnchor = aDrawing.Elements(Of Anchor).FirstOrDefault

		' WrapNone is required in the work document only and is not compared with the answer.
		Dim tWrapNone = tDrawing.Descendants(Of WrapNone).FirstOrDefault
		If tWrapNone Is Nothing Then
			Return False
		End If

		Dim tHPos = tAnchor.Elements(Of HorizontalPosition).FirstOrDefault
		If tHPos Is Nothing Then
			Return False
		End If
		Dim aHPos = aAnchor.Elements(Of HorizontalPosition).FirstOrDefault

		' The horizontal position must match on RelativeFrom first and then on the whole
		' PositionOffset leaf element; the vertical checks below repeat this sequence.
		If Not IsSameVal_OpenXmlSimpleType(tHPos.RelativeFrom, aHPos.RelativeFrom) Then
			Return False
		End If

		Dim tHPosOffset = tHPos.Elements(Of PositionOffset).FirstOrDefault
		If tHPosOffset Is Nothing Then
			Return False
		End If
		Dim aHPosOffset = aHPos.Elements(Of PositionOffset).FirstOrDefault
		If Not IsSameVal_OpenXmlLeafElement(tHPosOffset, aHPosOffset) Then
			Return False
		End If

		Dim tVPos = tAnchor.Elements(Of VerticalPosition).FirstOrDefault
		If tVPos Is Nothing Then
			Return False
		End If
		Dim aVPos = aAnchor.Elements(Of VerticalPosition).FirstOrDefault

		If Not IsSameVal_OpenXmlSimpleType(tVPos.RelativeFrom, aVPos.RelativeFrom) Then
			Return False
		End If

		Dim tVPosOffset = tVPos.Elements(Of PositionOffset).FirstOrDefault
		If tVPosOffset Is Nothing Then
			Return False
		End If
		Dim aVPosOffset = aVPos.Elements(Of PositionOffset).FirstOrDefault
		If Not IsSameVal_OpenXmlLeafElement(tVPosOffset, aVPosOffset) Then
			Return False
		End If

		Return True
	End Function

End Class

''' <summary>
''' テキストボックスの位置
''' </summary>
Public Class Verifier6_13_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean
		' The unanchored pattern accepts leading and trailing text, optional single spaces between
		' tokens and any run of "I", so both "図 \* ARABIC 1 文化遺産の富士山" and "図\*ARABIC1文化遺産の富士山"
		' match.
		Dim tPara = WorkDocument.Body.Descendants(Of Paragraph).Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ARABIC[ ]?I*[ ]?1[ ]?文化遺産の富士山")).FirstOrDefault
		If tPara Is Nothing Then
			Return False
		End If

		Dim aPara = AnswerDocument.Body.Descendants(Of Paragraph).Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ARABIC[ ]?I*[ ]?1[ ]?文化遺産の富士山")).FirstOrDefault
		' The text box is the first TextBoxInfo2 inside the caption paragraph, and its Drawing
		' ancestor supplies the position.
		Dim tTextBox = tPara.Descendants(Of TextBoxInfo2).FirstOrDefault

		If tTextBox Is Nothing Then
			Return False
		End If
		Dim aTextBox = aPara.Descendants(Of TextBoxInfo2).FirstOrDefault

		Dim tDrawing = tTextBox.Ancestors(Of Drawing).FirstOrDefault

		If tDrawing Is Nothing Then
			Return False
		End If
		Dim aDrawing = aTextBox.Ancestors(Of Drawing).FirstOrDefault

		' Descendants returns the first VerticalPosition anywhere under the Drawing, and only the
		' vertical position is compared for this object.
		Dim tVPos = tDrawing.Descendants(Of VerticalPosition).FirstOrDefault
		If tVPos Is Nothing Then
			Return False
		End If
		Dim aVPos = aDrawing.Descendants(Of VerticalPosition).FirstOrDefault

		If Not IsSameVal_OpenXmlSimpleType(tVPos.RelativeFrom, aVPos.RelativeFrom) Then
			Return False
		End If

		If Not IsSameVal_OpenXmlLeafElement(tVPos.PositionOffset, aVPos.PositionOffset) Then
			Return False
		End If

		Return True
	End Function

End Class

''' <summary>
''' 描画オブジェクトの配置
''' </summary>
Public Class Verifier6_14_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const GraphicDataUri As String = "http://schemas.microsoft.com/office/word/2010/wordprocessingShape"
	Private Const TargetText As String = "日本の世界遺産"

	Protected Overrides Function VerifyInner() As Boolean

		' The same search is applied to both documents, so each side yields the first Drawing that
		' qualifies as a rectangle shape.
		Dim tRectangle As Drawing = GetRectangleDrawing(WorkDocument)
		If tRectangle Is Nothing Then
			Return False
		End If
		Dim aRectangle As Drawing = GetRectangleDrawing(AnswerDocument)

		'前面
		'keyとStringValue型の値が一致していればOK
		Dim tShape As DocumentFormat.OpenXml.Vml.Shape = tRectangle.Parent.Parent.Descendants(Of DocumentFormat.OpenXml.Vml.Shape).FirstOrDefault
		If tShape Is Nothing Then
			Return False
		End If
		Dim aShape As DocumentFormat.OpenXml.Vml.Shape = aRectangle.Parent.Parent.Descendants(Of DocumentFormat.OpenXml.Vml.Shape).FirstOrDefault
		' The VML Shape comes from the Drawing's grandparent rather than the Drawing itself, and
		' its Type attribute must equal the answer's.
		Dim tType = tShape.Type
		Dim aType = aShape.Type
		If Not IsSameVal_OpenXmlSimpleType(tType, aType) Then
			Return False
		End If

		'中央揃え
		Dim tAnchor = tRectangle.Descendants(Of OpenXmlA.Wordprocessing.Anchor).FirstOrDefault
		If tAnchor Is Nothing Then
			Return False
		End If
		Dim aAnchor = aRectangle.Descendants(Of OpenXmlA.Wordprocessing.Anchor).FirstOrDefault

		'水平方向位置
		Dim tHorizPos = tAnchor.Descendants(Of OpenXmlA.Wordprocessing.HorizontalPosition).FirstOrDefault
		If tHorizPos Is Nothing Then
			Return False
		End If
		Dim aHorizPos = aAnchor.Descendants(Of OpenXmlA.Wordprocessing.HorizontalPosition).FirstOrDefault

		If Not IsSameVal_OpenXmlSimpleType(tHorizPos.RelativeFrom, aHorizPos.RelativeFrom) Then
			Return False
		End If

		If Not IsSameVal_OpenXmlLeafElement(tHorizPos.HorizontalAlignment, aHorizPos.HorizontalAlignment) Then
			Return False
		End If

		'垂直方向位置
		Dim tVPos = tAnchor.Descendants(Of OpenXmlA.Wordprocessing.VerticalPosition).FirstOrDefault
		If tVPos Is Nothing Then
			Return False
		End If
		Dim aVPos = aAnchor.Descendants(Of OpenXmlA.Wordprocessing.VerticalPosition).FirstOrDefault
		If Not IsSameVal_OpenXmlSimpleType(tVPos.RelativeFrom, aVPos.RelativeFrom) Then
			Return False
		End If

		If Not IsSameVal_OpenXmlLeafElement(tVPos.VerticalAlignment, aVPos.VerticalAlignment) Then
			Return False
		End If

		'文字列の折り返し-前面
		Dim tPara = WorkDocument.GetParagraph(TargetText, False, True, True)
		If tPara Is Nothing Then
			Return False
		End If
		If Not tPara.Equals(tRectangle.Ancestors(Of Paragraph)().FirstOrDefault) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' 長方形を描画するグラフィックデータが含まれている描画オブジェクトを返す
	''' </summary>
	''' <param name="document"></param>
	''' <returns></returns>
	Private Function GetRectangleDrawing(document As WordprocessingDocument) As Drawing
		' Drawings are scanned in body order, and the first that has both a rectangle
		' PresetGeometry and a GraphicData with GraphicDataUri is returned.
		For Each d In document.Body.Descendants(Of Drawing)()
			Dim presetG = d.Descendants(Of OpenXmlA.PresetGeometry).Where(Function(p) p.Preset.Value = OpenXmlA.ShapeTypeValues.Rectangle).FirstOrDefault
			If presetG Is Nothing Then
				Continue For
			End If
			' The two descendant searches are independent, so both elements only need to sit
			' somewhere under the same Drawing.
			Dim graphicData = d.Descendants(Of OpenXmlA.GraphicData).Where(Function(g) g.Uri IsNot Nothing AndAlso GraphicDataUri.Equals(g.Uri.Value)).FirstOrDefault
			If graphicData Is Nothing Then
				Continue For
			End If
			Return d
		Next

		' Nothing is returned when no Drawing meets both conditions, including a body with no
		' drawings.
		Return Nothing
	End Function
End Class
