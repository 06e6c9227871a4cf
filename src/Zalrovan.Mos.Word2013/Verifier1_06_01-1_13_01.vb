' Checks a work document against an answer document for a series of Word tasks, one class per
' task. Each class overrides VerifyInner, and some also override VerifyInnerMistake. These methods
' read Open XML elements such as text boxes, run effects, wrap settings, line spacing, heading
' styles, images and anchors. Every method returns False at the first check that fails. The only
' shared state is the heading-text list in Verifier1_09_01, which is built on first use and kept
' for all instances.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Office2010.Word
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Compares the first text box found in the work document with the first one in the answer, first
''' by its text and then by the formatting of its first run.
''' </summary>
Public Class Verifier1_06_01
	Inherits AbstractWordprocessingDocumentVerifier

       Protected Overrides Function VerifyInner() As Boolean
           ' The text box is looked for in the first paragraph, and if none is there, in the
           ' second paragraph.
           Dim workP = WorkDocument.GetFirstParagraph(WorkDocument.Body)

           Dim workShapes = workP.Descendants(Of WordprocessingShape)()
           If workShapes Is Nothing OrElse workShapes.Count = 0 Then
               ' Descendants walks the whole tree, so index 1 is the second paragraph in document
               ' order. That can be a paragraph nested inside the first paragraph's text box
               ' rather than the next body paragraph.
               If WorkDocument.Body.Descendants(Of Paragraph).Count < 2 Then
                   Return False
               End If
               Dim workP2 = WorkDocument.Body.Descendants(Of Paragraph)(1)
               Dim workShapes2 = workP2.Descendants(Of WordprocessingShape)()
               If workShapes2 Is Nothing OrElse workShapes2.Count = 0 Then
                   Return False
               Else
                   workShapes = workShapes2
               End If
           End If
           Dim workShape = workShapes(0)
           ' Only the first run inside the shape has its formatting compared, so later runs can be
           ' formatted in any way.
           Dim workRun = workShape.Descendants(Of Run).FirstOrDefault
           If workRun Is Nothing Then
               Return False
           End If

           ' The answer side is read only from its first paragraph, with no second-paragraph
           ' fallback.
           Dim answerP = AnswerDocument.GetFirstParagraph(AnswerDocument.Body)
           Dim answerShapes = answerP.Descendants(Of WordprocessingShape)
           Dim answerShape = answerShapes(0)
           Dim answerRun = answerShapes(0).Descendants(Of Run).FirstOrDefault

           ' テキストボックスの内容が異なる場合
           If Not workShape.InnerText.Equals(answerShape.InnerText) Then
               Return False
           End If

           Return Compare(workRun, answerRun)
       End Function

	''' <summary>
	''' Compares the first RunProperties found under each run. A colour counts only when both runs
	''' set one, so a work run coloured FF0000 still passes against an answer run that sets no
	''' colour. Shadow and outline go to the overloads below.
	''' </summary>
	Private Function Compare(arg0 As Run, arg1 As Run) As Boolean
		Dim p0 = arg0.Descendants(Of RunProperties).FirstOrDefault
		Dim p1 = arg1.Descendants(Of RunProperties).FirstOrDefault
		If p0 Is Nothing OrElse p1 Is Nothing Then
			Return False
		End If

		' 文字の色が異なる場合
           If p0.Color IsNot Nothing AndAlso p1.Color IsNot Nothing AndAlso Not p0.Color.Val.Value.Equals(p1.Color.Val.Value) Then
               Return False
           End If
		' 文字の効果(影)が異なる場合
		If Not Compare(p0.Shadow14, p1.Shadow14) Then
			Return False
		End If
		' 文字の効果(光彩)が異なる場合
		If Not Compare(p0.TextOutlineEffect, p1.TextOutlineEffect) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' If neither side has a shadow, they match; if only one side has one, they do not. Otherwise
	''' the alignment, blur, distance, direction, element name and RGB hex colour must all be equal.
	''' </summary>
	Private Function Compare(arg0 As DocumentFormat.OpenXml.Office2010.Word.Shadow, arg1 As DocumentFormat.OpenXml.Office2010.Word.Shadow) As Boolean
		If arg0 Is Nothing AndAlso arg1 Is Nothing Then
			Return True
		ElseIf arg0 Is Nothing Then
			Return False
		ElseIf arg1 Is Nothing Then
			Return False
		End If

		' 影の配置が異なる場合
		If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then
			Return False
		End If
		' ぼかしが異なる場合
		If Not arg0.BlurRadius.Value.Equals(arg1.BlurRadius.Value) Then
			Return False
		End If
		' 距離が異なる場合
		If Not arg0.DistanceFromText.Value.Equals(arg1.DistanceFromText.Value) Then
			Return False
		End If
		' 方向が異なる場合
		If Not arg0.DirectionAngle.Value.Equals(arg1.DirectionAngle.Value) Then
			Return False
		End If

		' 影の種類が異なる場合
		If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then
			Return False
		End If
		' 影の色が異なる場合
		If Not arg0.RgbColorModelHex.Val.Value.Equals(arg1.RgbColorModelHex.Val.Value) Then
			Return False
		End If

		Return True
	End Function
	''' <summary>
	''' Uses the same rule for absent elements as the shadow overload. Then it compares only the
	''' outline's alignment, cap type, compound type, line width and element name. The outline's
	''' fill is not looked at.
	''' </summary>
	Private Function Compare(arg0 As TextOutlineEffect, arg1 As TextOutlineEffect) As Boolean
		If arg0 Is Nothing AndAlso arg1 Is Nothing Then
			Return True
		ElseIf arg0 Is Nothing Then
			Return False
		ElseIf arg1 Is Nothing Then
			Return False
		End If

		If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then
			Return False
		End If
		If Not arg0.CapType.Value.Equals(arg1.CapType.Value) Then
			Return False
		End If
		If Not arg0.Compound.Value.Equals(arg1.Compound.Value) Then
			Return False
		End If
		If Not arg0.LineWidth.Value.Equals(arg1.LineWidth.Value) Then
			Return False
		End If

		If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then
			Return False
		End If

		Return True
	End Function
End Class

''' <summary>
''' Passes only when the work document's shape has a VML wrap of type top-and-bottom. No answer
''' document is consulted.
''' </summary>
Public Class Verifier1_07_01
	Inherits AbstractWordprocessingDocumentVerifier

       Protected Overrides Function VerifyInner() As Boolean
           Dim shape = WorkDocument.GetShape()
           If shape Is Nothing Then
               Return False
           End If

           ' Only the first wrap element under the shape is checked.
           Dim wrap = shape.Descendants(Of DocumentFormat.OpenXml.Vml.Wordprocessing.TextWrap).FirstOrDefault
           If wrap Is Nothing Then
               Return False
           End If
           Return (wrap.Type.Value = DocumentFormat.OpenXml.Vml.Wordprocessing.WrapValues.TopAndBottom)
       End Function
   End Class

   ''' <summary>
   ''' Checks that the line spacing, meaning both the Line value and the LineRule, matches the
   ''' answer's first paragraph. The first paragraph is tried, then the second.
   ''' </summary>
   Public Class Verifier1_08_01
       Inherits AbstractWordprocessingDocumentVerifier

       Protected Overrides Function VerifyInner() As Boolean
           Dim workP = WorkDocument.GetFirstParagraph(WorkDocument.Body)
           Dim answerP = AnswerDocument.GetFirstParagraph(AnswerDocument.Body)

           If workP Is Nothing Then
               Return False
           End If

           If IsSameSpacingBetween(workP, answerP) Then
               Return True
           End If

           ' Here too, index 1 counts paragraphs nested in earlier content, because Descendants is
           ' used.
           If WorkDocument.Body.Descendants(Of Paragraph).Count < 2 Then
               Return False
           Else
               Dim workP2 = WorkDocument.Body.Descendants(Of Paragraph)(1)
               Return IsSameSpacingBetween(workP2, answerP)
           End If
       End Function

       ''' <summary>
       ''' Returns True only when no paragraph other than the first has the answer's spacing. For
       ''' example, with three paragraphs where the third matches the answer, the result is False.
       ''' </summary>
       Protected Overrides Function VerifyInnerMistake() As Boolean
           Dim workP = WorkDocument.GetFirstParagraph(WorkDocument.Body)
           Dim answerP = AnswerDocument.GetFirstParagraph(AnswerDocument.Body)

           If workP Is Nothing Then
               Return False
           End If

           For Each p In WorkDocument.Body.Descendants(Of Paragraph)
               If workP.Equals(p) Then
                   Continue For
               End If

               If (IsSameSpacingBetween(p, answerP)) Then
                   Return False
               End If
           Next

           Return True
       End Function

       ''' <summary>
       ''' Spacing counts only when it is set in the paragraph's own direct ParagraphProperties.
       ''' Spacing that comes only from a style makes this return False. The answer paragraph is
       ''' read without null checks.
       ''' </summary>
       Private Function IsSameSpacingBetween(workP As Paragraph, answerP As Paragraph) As Boolean
           Dim prop = workP.Elements(Of ParagraphProperties).FirstOrDefault
           If prop Is Nothing Then
               Return False
           End If
           If prop.SpacingBetweenLines Is Nothing OrElse prop.SpacingBetweenLines.Line Is Nothing Then
               Return False
           Else
               Dim prop2 = answerP.Elements(Of ParagraphProperties).FirstOrDefault
               If prop.SpacingBetweenLines.Line.Value.Equals(prop2.SpacingBetweenLines.Line.Value) = False Then
                   Return False
               End If
               If prop.SpacingBetweenLines.LineRule.Value.Equals(prop2.SpacingBetweenLines.LineRule.Value) = False Then
                   Return False
               End If
           End If

           Return True
       End Function
   End Class

Public Class Verifier1_09_01
	Inherits AbstractWordprocessingDocumentVerifier

       Private Const TargetStyleName As String = "heading 1"
       ''' <summary>
       ''' Used with Like, where the trailing * matches any suffix, including none. So the plain
       ''' style name and any longer name starting with it both match.
       ''' </summary>
       Private Const TargetStyleNameJa As String = "見出し 1*"
       ''' <summary>
       ''' Filled on first read of TargetTexts and then shared by all instances.
       ''' </summary>
       Private Shared _targetTexts As List(Of String)

       Private Shared ReadOnly Property TargetTexts As List(Of String)
           Get
               If _targetTexts Is Nothing Then
                   _targetTexts = New List(Of String)
                   _targetTexts.Add("トマトの歴史")
                   _targetTexts.Add("トマトの名前")
                   _targetTexts.Add("トマト加工品の種類")
                   _targetTexts.Add("トマトの栄養素")
               End If
               Return _targetTexts
           End Get
       End Property

       Protected Overrides Function VerifyInner() As Boolean
           ' For each heading text, the style names that GetStyleName reports for the two
           ' documents must be identical strings.
           For Each targetText In TargetTexts
               Dim workName As String = WorkDocument.GetStyleName(targetText, False)
               Dim answerName As String = AnswerDocument.GetStyleName(targetText, False)
               ' スタイルが異なる場合
               If Not workName.Equals(answerName) Then
                   Return False
               End If
           Next

           Return True
       End Function

       Protected Overrides Function VerifyInnerMistake() As Boolean
           ' The heading style must exist in the work document, because its StyleId is read below.
           Dim target = WorkDocument.GetStyleByName(TargetStyleName)

           ' Case1:対象のスタイルが「見出し1」と標準スタイルのみで設定されている場合
           Dim pStyles = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of ParagraphProperties).Where(Function(p) p.ParagraphStyleId IsNot Nothing AndAlso p.ParagraphStyleId.Val IsNot Nothing AndAlso p.ParagraphStyleId.Val.Value = target.StyleId.Value)
           ' Each paragraph properties element that references the heading style has the paragraph
           ' as its parent. That paragraph's whole text must equal one of TargetTexts exactly, so
           ' a heading with any other text fails.
           For Each pStyle In pStyles
               Dim parent As DocumentFormat.OpenXml.OpenXmlElement = pStyle.Parent
               If Not TargetTexts.Contains(parent.InnerText) Then
                   Return False
               End If
           Next
           ' Case2:対象のスタイルに「見出し 1*」が設定されている場合、Runに対して見出し1以外のスタイルが設定されている場合
           Dim matchedStyles = WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of Style).Where(Function(s) s.StyleName.Val.Value Like TargetStyleNameJa)
           ' Fails if any run anywhere in the body uses a style whose name matches the pattern,
           ' whatever that run's text is.
           For Each matchedStyle In matchedStyles
               Dim rStyles = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of RunProperties).Where(Function(r) r.RunStyle IsNot Nothing AndAlso r.RunStyle.Val IsNot Nothing AndAlso r.RunStyle.Val.Value = matchedStyle.StyleId.Value)
               If 0 < rStyles.Count Then
                   Return False
               End If
           Next

           Return True
       End Function
   End Class

''' <summary>
''' Compares the spacing before paragraphs set in the heading style of the work document with the
''' same setting in the answer.
''' </summary>
Public Class Verifier1_10_01
	Inherits AbstractWordprocessingDocumentVerifier

       Private Const TargetStyleName As String = "heading 1"

       Protected Overrides Function VerifyInner() As Boolean
           ' 見出し設定がない場合
           Dim workStyle = WorkDocument.GetStyleByName(TargetStyleName)
           If workStyle Is Nothing Then
               Return False
           End If

           Dim space = WorkDocument.GetSpacingBetweenLines(workStyle)
           If space Is Nothing Then
               Return False
           End If

           Dim answerStyle = AnswerDocument.GetStyleByName(TargetStyleName)
           ' If neither side sets Before, they match; if exactly one side sets it, they do not.
           ' Otherwise the two values must be equal. The answer's style and spacing are assumed to
           ' exist.
           Dim answerSpace = AnswerDocument.GetSpacingBetweenLines(answerStyle)
           ' 段落前の間隔が指定されていない場合
           If space.Before Is Nothing AndAlso answerSpace.Before Is Nothing Then
               Return True
           ElseIf space.Before Is Nothing OrElse answerSpace.Before Is Nothing Then
               Return False
           End If

           ' 段落前の間隔の設定が異なる場合
           Return space.Before.Value.Equals(answerSpace.Before.Value)
       End Function
End Class

''' <summary>
''' Passes when the named image and a VML shape whose text is exactly トマトを知ろう sit in the same
''' paragraph but in different runs.
''' </summary>
Public Class Verifier1_11_01
	Inherits AbstractWordprocessingDocumentVerifier

       Private Const FileName As String = "tomato_pic_bp.jpg"

       Protected Overrides Function VerifyInner() As Boolean
           ' 画像が挿入されていない場合
           Dim workDrawing = WorkDocument.GetDrawing(FileName)
           If workDrawing Is Nothing Then
               Return False
           End If

           ' The search covers every VML shape in the body and takes the first exact text match. A
           ' shape with extra spaces or extra lines does not match.
           Dim shapes = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of DocumentFormat.OpenXml.Vml.Shape)
           Dim textBox As DocumentFormat.OpenXml.Vml.Shape = Nothing
           For Each shape In shapes
               If "トマトを知ろう".Equals(shape.InnerText) Then
                   textBox = shape
                   Exit For
               End If
           Next

           ' テキストボックスに書かれていない場合
           If textBox Is Nothing Then
               Return False
           End If

           ' Ancestors yields the nearest enclosing element first. So the shape's paragraph is the
           ' one holding the shape, not the paragraph inside the text box.
           Dim para0 As Paragraph = workDrawing.Ancestors(Of Paragraph).FirstOrDefault
           Dim para1 As Paragraph = textBox.Ancestors(Of Paragraph).FirstOrDefault

           ' 画像とテキストボックスが同じ段落にない場合
           If para0 Is Nothing OrElse para1 Is Nothing Then
               Return False
           ElseIf Not para0.Equals(para1) Then
               Return False
           End If

           ' Each run is likewise the nearest one enclosing the image or the shape, and the two
           ' must be different elements.
           Dim run0 As Run = workDrawing.Ancestors(Of Run).FirstOrDefault
           Dim run1 As Run = textBox.Ancestors(Of Run).FirstOrDefault

           ' 画像とテキストボックスが同じランにある場合
           If run0 Is Nothing OrElse run1 Is Nothing Then
               Return False
           ElseIf run0.Equals(run1) Then
               Return False
           End If

           Return True
       End Function

       ''' <summary>
       ''' Walks the runs of the image's paragraph in document order and fails if a run containing
       ''' text comes before the image's run.
       ''' </summary>
       Protected Overrides Function VerifyInnerMistake() As Boolean
           ' 画像が挿入されていない場合
           Dim workDrawing = WorkDocument.GetDrawing(FileName)
           If workDrawing Is Nothing Then
               Return False
           End If

           ' 画像が段落内にない場合
           Dim para As Paragraph = workDrawing.Ancestors(Of Paragraph).FirstOrDefault
           If para Is Nothing Then
               Return False
           End If

           ' 画像がランにない場合
           Dim imageRun As Run = workDrawing.Ancestors(Of Run).FirstOrDefault
           If imageRun Is Nothing Then
               Return False
           End If

           Dim IsFound As Boolean = False
           ' IsFound becomes True once the image run is reached. For runs [text, image] the first
           ' run fails the check. For runs [image, text] the text is already after the image, so
           ' the result is True. Runs nested in text boxes inside this paragraph are also visited.
           For Each r As Run In para.Descendants(Of Run)
               ' 画像と同じランに図形がある場合(広範囲『例：段落内の全てのラン』)
               If r.Equals(imageRun) Then
                   IsFound = True
               End If
               ' 画像と別のランに文字がある場合(広範囲『例：段落内の全てのラン』)
               If 0 < r.Descendants(Of Text).Count Then
                   If Not IsFound Then
                       Return False
                   End If
               End If
           Next

           Return True
       End Function
   End Class

''' <summary>
''' Passes when the named picture has an artistic line drawing effect.
''' </summary>
Public Class Verifier1_12_01
	Inherits AbstractWordprocessingDocumentVerifier

       Private Const FileName As String = "tomato_pic_bp.jpg"

       Protected Overrides Function VerifyInner() As Boolean
           ' GetPicture may return Nothing, and GetArtisticLineDrawing turns that into a failed
           ' check.
           Dim pic = WorkDocument.GetPicture(FileName)
           Dim ald = GetArtisticLineDrawing(pic)
           ' 画像に芸術的効果が設定されていない場合
           If ald Is Nothing Then
               Return False
           End If
           Return True
       End Function

       ''' <summary>
       ''' Only the first ImageEffect under the picture is searched. A line drawing inside a later
       ''' ImageEffect is not found.
       ''' </summary>
       Private Function GetArtisticLineDrawing(pic As DocumentFormat.OpenXml.Drawing.Pictures.Picture) As DocumentFormat.OpenXml.Office2010.Drawing.ArtisticLineDrawing
           If pic Is Nothing Then
               Return Nothing
           End If
           Dim effect As DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect = pic.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect).FirstOrDefault
           If effect Is Nothing Then
               Return Nothing
           End If
           Return effect.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.ArtisticLineDrawing).FirstOrDefault
       End Function
End Class

''' <summary>
''' Passes when the named picture is anchored behind the text with no text wrapping.
''' </summary>
Public Class Verifier1_13_01
       Inherits AbstractWordprocessingDocumentVerifier

       Private Const FileName As String = "tomato_pic_bp.jpg"

       Protected Overrides Function VerifyInner() As Boolean
           Dim pic = WorkDocument.GetPicture(FileName)
           If pic Is Nothing Then
               Return False
           End If
           ' Inline pictures have no Anchor ancestor, so they fail here. Anchored pictures must
           ' also have BehindDoc set and contain a WrapNone element.
           Dim anchor As DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor = pic.Ancestors(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor).FirstOrDefault

           ' 画像がテキストの後ろに配置されていない場合
           If anchor Is Nothing Then
               Return False
           ElseIf Not anchor.BehindDoc.Value Then
               Return False
           End If

           ' 画像がアートボードに配置されていない場合
           If anchor.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapNone).FirstOrDefault Is Nothing Then
               Return False
           End If

           Return True
       End Function
End Class
