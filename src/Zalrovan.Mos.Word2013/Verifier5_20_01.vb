' Locates the paragraph containing TargetText in the work document and requires its last run to
' hold exactly one drawing. It then checks that drawing against the drawing in the answer
' document's matching paragraph. The picture name, the square wrap setting and the anchor's
' horizontal and vertical placement are tested in turn, and the first missing element or mismatch
' returns False. Only the work document's elements are null-checked; the answer document is
' expected to have the same structure.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_20_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetText As String = "猫の習性"

    Protected Overloads Overrides Function VerifyInner() As Boolean
        Dim targetPar = WorkDocument.GetParagraph(TargetText, False, True, True)
        If targetPar Is Nothing Then
            Return False
        End If

        ' Only the paragraph's final run is inspected, so a picture in an earlier run of the same
        ' paragraph is not found.
        Dim run1 = targetPar.Elements(Of Wordprocessing.Run)().LastOrDefault()
        If run1 Is Nothing Then
            Return False
        End If
        Dim drwList1 = run1.Elements(Of Drawing)()
        ' Rejects both a run with no drawing and a run with several drawings, so the index below
        ' always has an element.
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

        ' An inline picture has no Anchor element, so only a floating picture passes from here on.
        Dim anc1 = drw1.Elements(Of Wordprocessing.Anchor)().FirstOrDefault()
        If anc1 Is Nothing Then
            Return False
        End If
        Dim anc2 = drw2.Elements(Of Wordprocessing.Anchor)().FirstOrDefault()

        Dim wSq1 = drw1.Descendants(Of WrapSquare)().FirstOrDefault()
        If wSq1 Is Nothing Then
            Return False
        End If

        ' The text wrapping must be on both sides; this value is fixed here rather than compared
        ' with the answer document.
        If wSq1.WrapText.Value <> WrapTextValues.BothSides Then
            Return False
        End If


        Dim hPos1 = anc1.Elements(Of HorizontalPosition)().FirstOrDefault()
        If hPos1 Is Nothing Then
            Return False
        End If
        Dim hPos2 = anc2.Elements(Of HorizontalPosition)().FirstOrDefault()

        ' The reference frame is compared before the offset, because the same offset measured from
        ' a different frame would place the picture elsewhere.
        If Not IsSameVal_OpenXmlSimpleType(hPos1.RelativeFrom, hPos2.RelativeFrom) Then
            Return False
        End If

        Dim pOffset1 = hPos1.Elements(Of PositionOffset)().FirstOrDefault()
        If pOffset1 Is Nothing Then
            Return False
        End If
        Dim pOffset2 = hPos2.Elements(Of PositionOffset)().FirstOrDefault()

        If Not IsSameVal_OpenXmlLeafElement(pOffset1, pOffset2) Then
            Return False
        End If


        ' The vertical position is checked with the same frame-then-offset pattern as the
        ' horizontal one.
        Dim vPos1 = anc1.Elements(Of VerticalPosition)().FirstOrDefault()
        If vPos1 Is Nothing Then
            Return False
        End If
        Dim vPos2 = anc2.Elements(Of VerticalPosition)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(vPos1.RelativeFrom, vPos2.RelativeFrom) Then
            Return False
        End If

        Dim pycOffset1 = vPos1.Elements(Of PositionOffset)().FirstOrDefault()
        If pycOffset1 Is Nothing Then
            Return False
        End If
        Dim pycOffset2 = vPos2.Elements(Of PositionOffset)().FirstOrDefault()

        If Not IsSameVal_OpenXmlLeafElement(pycOffset1, pycOffset2) Then
            Return False
        End If

        Return True
    End Function

End Class
