' Checks the placement of the first diagram drawing in the work document against the one in the
' answer document. Each document is scanned for the first Drawing whose graphic carries diagram
' relationship ids. The work drawing must be anchored rather than inline and must use
' top-and-bottom wrapping. The horizontal and vertical positions are then compared on both their
' relative-from base and their alignment.
Imports System.Runtime.InteropServices
Imports DocumentFormat.OpenXml.Bibliography
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.ExcelAc
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Linq
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Packaging

Public Class Verifier6_23_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim workDrawing As Drawing = Nothing

        ' Drawings without a graphic or without diagram relationship ids are skipped, and the loop
        ' stops at the first match, so only one diagram is checked.
        For Each workShape In WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Drawing)()
            Dim workGraphic As Graphic = workShape.Descendants(Of Graphic)().FirstOrDefault()
            If workGraphic Is Nothing Then
                Continue For
            End If
            Dim relationshipIds As Diagrams.RelationshipIds = workGraphic.Descendants(Of Diagrams.RelationshipIds).FirstOrDefault()
            If relationshipIds Is Nothing Then
                Continue For
            End If
            workDrawing = workShape
            Exit For
        Next

        If workDrawing Is Nothing Then
            Return False
        End If

        ' Anchor is set only for floating drawings, so an inline diagram fails here before its
        ' wrapping is examined.
        If workDrawing.Anchor Is Nothing Then
            Return False
        End If

        ' The wrap element is searched anywhere in the drawing; any other wrapping style gives
        ' Nothing and fails.
        Dim workbWrapTopBottom As DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapTopBottom = workDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapTopBottom).FirstOrDefault()
        If workbWrapTopBottom Is Nothing Then
            Return False
        End If

        Dim answerDrawing As Drawing = Nothing
        For Each dr In AnswerDocument.Document.MainDocumentPart.RootElement.Descendants(Of Drawing)()
            Dim answerGraphic As Graphic = dr.Descendants(Of Graphic)().FirstOrDefault()
            If answerGraphic Is Nothing Then
                Continue For
            End If
            Dim relationshipIds As Diagrams.RelationshipIds = answerGraphic.Descendants(Of Diagrams.RelationshipIds).FirstOrDefault()
            If relationshipIds Is Nothing Then
                Continue For
            End If
            answerDrawing = dr
            Exit For
        Next

        If workDrawing.Anchor.HorizontalPosition Is Nothing Then
            Return False
        End If

        ' Position is matched on two things: the base it is measured from and the alignment. So
        ' centre alignment relative to the page differs from centre alignment relative to the
        ' margin.
        If Not IsSameVal_OpenXmlSimpleType(workDrawing.Anchor.HorizontalPosition.RelativeFrom, answerDrawing.Anchor.HorizontalPosition.RelativeFrom) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlLeafElement(workDrawing.Anchor.HorizontalPosition.HorizontalAlignment, answerDrawing.Anchor.HorizontalPosition.HorizontalAlignment) Then
            Return False
        End If

        If workDrawing.Anchor.VerticalPosition Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workDrawing.Anchor.VerticalPosition.RelativeFrom, answerDrawing.Anchor.VerticalPosition.RelativeFrom) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlLeafElement(workDrawing.Anchor.VerticalPosition.VerticalAlignment, answerDrawing.Anchor.VerticalPosition.VerticalAlignment) Then
            Return False
        End If

        Return True

    End Function

End Class
