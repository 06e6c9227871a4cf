' Finds the drawing in the last run of the paragraph containing TargetText and checks its picture
' line and shadow settings. The outline must contain NoFill. The first outer shadow in the first
' effect list must agree with the answer document's shadow in alignment, blur radius,
' rotate-with-shape, hex colour and alpha. Any missing work-document element or any mismatch ends
' the check with False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_21_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetText As String = "猫の習性"

    Protected Overloads Overrides Function VerifyInner() As Boolean
        Dim targetPar = WorkDocument.GetParagraph(TargetText, False, True, True)
        If targetPar Is Nothing Then
            Return False
        End If

        Dim run1 = targetPar.Elements(Of Wordprocessing.Run)().LastOrDefault()
        If run1 Is Nothing Then
            Return False
        End If
        Dim drwList1 = run1.Elements(Of Drawing)()
        If drwList1.Count() <> 1 Then
            Return False
        End If
        Dim drw1 = drwList1(0)

        Dim targetPar2 = AnswerDocument.GetParagraph(TargetText, False, True, True)
        Dim run2 = targetPar2.Elements(Of Wordprocessing.Run)().LastOrDefault()
        Dim drw2 = run2.Elements(Of Drawing)().FirstOrDefault()

        Dim nsPr = drw1.Descendants(Of Pictures.NonVisualDrawingProperties)().FirstOrDefault()
        If nsPr Is Nothing Then
            Return False
        End If
        Dim nsPr2 = drw2.Descendants(Of Pictures.NonVisualDrawingProperties)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(nsPr.Name, nsPr2.Name) Then
            Return False
        End If

        ' Only the first Outline found anywhere under the drawing is inspected.
        Dim oln1 = drw1.Descendants(Of DocumentFormat.OpenXml.Drawing.Outline)().FirstOrDefault()
        If oln1 Is Nothing Then
            Return False
        End If

        ' A NoFill child is all that is required; the line's width and its other children are not
        ' examined.
        If oln1.Elements(Of NoFill)().Count() = 0 Then
            Return False
        End If

        Dim efLst1 = drw1.Descendants(Of EffectList)().FirstOrDefault()
        If efLst1 Is Nothing Then
            Return False
        End If
        Dim efLst2 = drw2.Descendants(Of EffectList)().FirstOrDefault()
        Dim outShdw1 = efLst1.Elements(Of OuterShadow)().FirstOrDefault()
        If outShdw1 Is Nothing Then
            Return False
        End If
        Dim outShdw2 = efLst2.Elements(Of OuterShadow)().FirstOrDefault()

        ' Only these three shadow attributes are compared; the shadow's distance and direction are
        ' not read.
        If Not IsSameVal_OpenXmlSimpleType(outShdw1.Alignment, outShdw2.Alignment) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(outShdw1.BlurRadius, outShdw2.BlurRadius) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(outShdw1.RotateWithShape, outShdw2.RotateWithShape) Then
            Return False
        End If

        ' RgbColorModelHex is the shadow's hex colour child, so a shadow coloured by any other
        ' colour model leaves it Nothing and fails.
        Dim rgbCl1 = outShdw1.RgbColorModelHex
        If rgbCl1 Is Nothing Then
            Return False
        End If
        Dim rgbCl2 = outShdw2.RgbColorModelHex

        If Not IsSameVal_OpenXmlSimpleType(rgbCl1.Val, rgbCl2.Val) Then
            Return False
        End If

        ' The alpha value is compared as well, so a matching colour with a different transparency
        ' still fails.
        Dim aplh1 = rgbCl1.Elements(Of Alpha)().FirstOrDefault()
        If aplh1 Is Nothing Then
            Return False
        End If
        Dim aplh2 = rgbCl2.Elements(Of Alpha)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(aplh1.Val, aplh2.Val) Then
            Return False
        End If

        Return True
    End Function

End Class
