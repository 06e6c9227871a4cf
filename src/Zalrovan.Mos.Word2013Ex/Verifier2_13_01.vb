' Compares a picture in the work document with the same picture in the answer document, finding
' each by the first pic:cNvPr whose description contains ImageFileName. From each picture's Anchor
' ancestor the four wrap distances are compared. From the shape properties under the anchor the
' soft-edge radius and preset geometry are compared. Every pair goes through
' IsSameVal_OpenXmlSimpleType, so expected values come from the answer file rather than from
' constants, and the first difference returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier2_13_01 : Inherits AbstractWordprocessingDocumentVerifier
    Private Const ImageFileName As String = "IMG_20150411_0001_NEW.jpg"
    Protected Overrides Function VerifyInner() As Boolean
        ' Contains lets a description holding a full path or extra words still match the file
        ' name.
        Dim nonVisualDrawingProperties As DocumentFormat.OpenXml.Drawing.Pictures.NonVisualDrawingProperties = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.NonVisualDrawingProperties) _
.Where(Function(cNvPr) cNvPr.Description IsNot Nothing AndAlso cNvPr.Description.ToString.Contains(ImageFileName)).FirstOrDefault()
        If nonVisualDrawingProperties Is Nothing Then Return False
        Dim answerNonVisualDrawingProperties As DocumentFormat.OpenXml.Drawing.Pictures.NonVisualDrawingProperties = AnswerDocument.Document.MainDocumentPart.Document.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.NonVisualDrawingProperties) _
.Where(Function(cNvPr) cNvPr.Description IsNot Nothing AndAlso cNvPr.Description.ToString.Contains(ImageFileName)).FirstOrDefault()
        ' Only a floating picture qualifies; an inline picture has no Anchor ancestor and fails
        ' here.
        Dim anchor As Wordprocessing.Anchor = nonVisualDrawingProperties.Ancestors(Of Wordprocessing.Anchor).FirstOrDefault()
        If anchor Is Nothing Then Return False
        Dim answerAnchor As Wordprocessing.Anchor = answerNonVisualDrawingProperties.Ancestors(Of Wordprocessing.Anchor).FirstOrDefault()

        ' The distT, distL, distR and distB attributes set the space between the picture and
        ' wrapped text.
        If Not IsSameVal_OpenXmlSimpleType(anchor.DistanceFromTop, answerAnchor.DistanceFromTop) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(anchor.DistanceFromLeft, answerAnchor.DistanceFromLeft) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(anchor.DistanceFromRight, answerAnchor.DistanceFromRight) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(anchor.DistanceFromBottom, answerAnchor.DistanceFromBottom) Then
            Return False
        End If
        Dim shapeProperties As DocumentFormat.OpenXml.Drawing.Pictures.ShapeProperties = anchor.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.ShapeProperties).FirstOrDefault()
        If shapeProperties Is Nothing Then Return False
        Dim answerShapeProperties As DocumentFormat.OpenXml.Drawing.Pictures.ShapeProperties = answerAnchor.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.ShapeProperties).FirstOrDefault()
        ' Elements rather than Descendants means only an effect list placed directly under the
        ' shape properties counts.
        Dim effectList As EffectList = shapeProperties.Elements(Of EffectList).FirstOrDefault()
        If effectList Is Nothing Then Return False
        Dim answerEffectList As EffectList = answerShapeProperties.Elements(Of EffectList).FirstOrDefault()
        If Not IsSameVal_OpenXmlSimpleType(effectList.SoftEdge.Radius, answerEffectList.SoftEdge.Radius) Then
            Return False
        End If
        ' The preset geometry holds the shape the picture is cropped to, so a different shape
        ' fails even when the effects match.
        If Not IsSameVal_OpenXmlSimpleType(shapeProperties.GetFirstChild(Of PresetGeometry).Preset, answerShapeProperties.GetFirstChild(Of PresetGeometry).Preset) Then
            Return False
        End If
        Return True
    End Function
End Class
