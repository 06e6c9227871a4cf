' Compares a text-bearing drawing in the work document with the same drawing in the answer
' document. The drawing is found by TargetText in each. The first run inside its graphic must
' match on colour, shadow and text outline. Then the anchor's horizontal and vertical positions
' must match on RelativeFrom and alignment. Every lookup on the work side is null-checked and
' fails the check when absent, while answer-side lookups are used as found.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
Imports OpenXml = DocumentFormat.OpenXml
''' <summary>4-15-01: 図や画像を背景に重ねて設定する</summary>
Public Class Verifier4_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "バザーのお知らせ"

    Protected Overrides Function VerifyInner() As Boolean
        ' The same TargetText locates the drawing in both documents, so the answer document must
        ' contain it too.
        Dim drawingWork = Me.WorkDocument.GetDrawingByText(TargetText)
        If drawingWork Is Nothing Then Return False
        Dim drawingAnswer = Me.AnswerDocument.GetDrawingByText(TargetText)
        Dim workGraphic = drawingWork.Descendants(Of OpenXml.Drawing.Graphic)().FirstOrDefault()
        If workGraphic Is Nothing Then Return False
        Dim answerGraphic = drawingAnswer.Descendants(Of OpenXml.Drawing.Graphic)().FirstOrDefault()
        ' The first run inside the graphic holds the shape's text, whose effects are compared
        ' below.
        Dim workRun = workGraphic.Descendants(Of Run)().FirstOrDefault()
        If workRun Is Nothing Then Return False
        Dim answerRun = answerGraphic.Descendants(Of Run)().FirstOrDefault()
        If Not Me.Compare(workRun, answerRun) Then Return False
        ' Only anchored (floating) drawings pass; an inline drawing has no Anchor and returns
        ' False.
        Dim workAnchor = drawingWork.Elements(Of OpenXml.Drawing.Wordprocessing.Anchor)().FirstOrDefault()
        If workAnchor Is Nothing Then Return False
        Dim answerAnchor = drawingAnswer.Elements(Of OpenXml.Drawing.Wordprocessing.Anchor)().FirstOrDefault()
        Dim workHorizontalPosition = workAnchor.Elements(Of OpenXml.Drawing.Wordprocessing.HorizontalPosition)().FirstOrDefault()
        If workHorizontalPosition Is Nothing Then Return False
        Dim answerHorizontalPosition = answerAnchor.Elements(Of OpenXml.Drawing.Wordprocessing.HorizontalPosition)().FirstOrDefault()
        ' RelativeFrom names the frame, such as the page or margin, that the position is measured
        ' against.
        If Not Me.IsSameVal_OpenXmlSimpleType(workHorizontalPosition.RelativeFrom, answerHorizontalPosition.RelativeFrom) Then Return False
        Dim workHorizontalAlignment = workHorizontalPosition.Elements(Of OpenXml.Drawing.Wordprocessing.HorizontalAlignment)().FirstOrDefault()
        If workHorizontalAlignment Is Nothing Then Return False
        Dim answerHorizontalAlignment = answerHorizontalPosition.Elements(Of OpenXml.Drawing.Wordprocessing.HorizontalAlignment)().FirstOrDefault()
        ' The alignment element's text, such as center, must equal the answer's.
        If Not Me.IsSameVal_OpenXmlLeafElement(workHorizontalAlignment, answerHorizontalAlignment) Then Return False
        Dim workVerticalPosition = workAnchor.Elements(Of OpenXml.Drawing.Wordprocessing.VerticalPosition)().FirstOrDefault()
        If workVerticalPosition Is Nothing Then Return False
        Dim answerVerticalPosition = answerAnchor.Elements(Of OpenXml.Drawing.Wordprocessing.VerticalPosition)().FirstOrDefault()

        If Not Me.IsSameVal_OpenXmlSimpleType(workVerticalPosition.RelativeFrom, answerVerticalPosition.RelativeFrom) Then Return False
        Dim workVerticalAlignment = workVerticalPosition.Elements(Of OpenXml.Drawing.Wordprocessing.VerticalAlignment)().FirstOrDefault()
        If workVerticalAlignment Is Nothing Then Return False
        Dim answerVerticalAlignment = answerVerticalPosition.Elements(Of OpenXml.Drawing.Wordprocessing.VerticalAlignment)().FirstOrDefault()
        If Not Me.IsSameVal_OpenXmlLeafElement(workVerticalAlignment, answerVerticalAlignment) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Run overload: compares the first RunProperties found in each run; both must have one.
    ''' </summary>
    Private Function Compare(ByVal arg0 As Run, ByVal arg1 As Run) As Boolean
        ' リボンからではshadowType、textOutlineEffectTypeの設定ができなかった。
        ' shadowType: Shadow14、textOutlineEffectType:TextOutlineEffectで設定した
        Dim arg0RunProperty = arg0.Descendants(Of RunProperties)().FirstOrDefault()
        Dim arg1RunProperty = arg1.Descendants(Of RunProperties)().FirstOrDefault()
        If arg0RunProperty Is Nothing OrElse arg1RunProperty Is Nothing Then Return False

        ' Colour is compared only when both runs set one; if either lacks a Color, colour is not
        ' checked.
        If arg0RunProperty.Color IsNot Nothing AndAlso arg1RunProperty.Color IsNot Nothing Then
            If Not arg0RunProperty.Color.Val.Value.Equals(arg1RunProperty.Color.Val.Value) Then Return False
        End If

        'shadowType
        If Not Me.Compare(arg0RunProperty.Shadow14, arg1RunProperty.Shadow14) Then Return False
        ' Both effect overloads return True when neither run sets the effect and False when only
        ' one does.
        If Not Me.Compare(arg0RunProperty.TextOutlineEffect, arg1RunProperty.TextOutlineEffect) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Shadow overload: after the null cases, alignment, blur radius, distance, direction angle,
    ''' element name and RGB colour must all be equal.
    ''' </summary>
    Private Function Compare(ByVal arg0 As OpenXml.Office2010.Word.Shadow, ByVal arg1 As OpenXml.Office2010.Word.Shadow) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing Then Return False
        If arg1 Is Nothing Then Return False
        If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then Return False
        If Not arg0.BlurRadius.Value.Equals(arg1.BlurRadius.Value) Then Return False
        If Not arg0.DistanceFromText.Value.Equals(arg1.DistanceFromText.Value) Then Return False
        If Not arg0.DirectionAngle.Value.Equals(arg1.DirectionAngle.Value) Then Return False
        If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then Return False
        If Not arg0.RgbColorModelHex.Val.Value.Equals(arg1.RgbColorModelHex.Val.Value) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Outline overload: after the null cases, alignment, cap type, compound line type, line width
    ''' and element name must be equal; the outline's fill colour is not compared.
    ''' </summary>
    Private Function Compare(ByVal arg0 As OpenXml.Office2010.Word.TextOutlineEffect, ByVal arg1 As OpenXml.Office2010.Word.TextOutlineEffect) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing Then Return False
        If arg1 Is Nothing Then Return False
        If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then Return False
        If Not arg0.CapType.Value.Equals(arg1.CapType.Value) Then Return False
        If Not arg0.Compound.Value.Equals(arg1.Compound.Value) Then Return False
        If Not arg0.LineWidth.Value.Equals(arg1.LineWidth.Value) Then Return False
        If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then Return False

        Return True
    End Function

End Class
