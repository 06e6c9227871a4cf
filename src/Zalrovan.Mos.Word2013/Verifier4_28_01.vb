' Finds the first body paragraph whose text carries a caption field with the \* ARABIC switch and
' a fixed caption phrase. It checks the caption's leading number against the test mode. It then
' requires the next body element to be a table.
Imports System.Text.RegularExpressions
Imports Zalrovan.Mos.Core

Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports SDD = DocumentFormat.OpenXml.Drawing.Diagrams


Public Class Verifier4_28_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"

    Protected Overrides Function VerifyInner() As Boolean

        ' InnerText includes field instruction text, so the pattern can match the \* ARABIC
        ' switch; [ ]? and \d* allow optional spaces and an optional number before the phrase.
        Dim targetGraphicPara As W.Paragraph = WorkDocument.Body.Descendants(Of W.Paragraph) _
                                                            .Where(Function(par) Regex.IsMatch(par.InnerText, ".*\\\*[ ]?ARABIC[ ]?\d*[ ]?準備の流れ")).FirstOrDefault

        If targetGraphicPara Is Nothing Then
            Return False
        End If

        ' The wrapper supplies the caption text used for the number check below.
        Dim targetGraphicParaWrapper As New WordprocessingDocument.ParagraphWrapper(WorkDocument, targetGraphicPara)

        If targetGraphicParaWrapper Is Nothing Then
            Return False
        End If

        Dim captionText As String = targetGraphicParaWrapper.Text

        ' In practice mode any leading digit is accepted; otherwise the caption text must
        ' start with 2.
        If Mode = TestMode.Practice Then
            If Not Regex.IsMatch(captionText, "^\d.*") Then
                Return False
            End If
        Else
            If Not Regex.IsMatch(captionText, "^2.*") Then
                Return False
            End If
        End If

        ' The match may be nested, but IndexOf over Body's direct children rejects a paragraph
        ' that is not top-level.
        Dim targetIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetGraphicPara)
        If targetIndex < 0 Then
            Return False
        End If
        ' The table must follow the caption immediately.
        Dim nextElement As DocumentFormat.OpenXml.OpenXmlElement = WorkDocument.Body.ChildElements(targetIndex + 1)

        If Not TypeOf nextElement Is W.Table Then
            Return False
        End If

        Return True
    End Function
End Class
