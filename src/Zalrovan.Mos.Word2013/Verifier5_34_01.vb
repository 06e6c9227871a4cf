' Checks that the paragraphs from the start text to the end text form their own two-column
' section. The paragraph before the start and the paragraph after the end must both hold section
' properties. The latter's section, which ends with it and so covers the range, must have exactly
' two columns and a separator line. Its column spacing must equal the spacing found at the same
' position in the answer document.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_34_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanTextStart As String = "足"
    Private Const MeanTextEnd As String = "膨らみます。"
    Protected Overrides Function VerifyInner() As Boolean
        Dim startP = WorkDocument.GetParagraph(MeanTextStart, True, False, True)
        If IsNothing(startP) Then
            Return False
        End If
        Dim endP = WorkDocument.GetParagraph(MeanTextEnd, True, False, True)
        If IsNothing(endP) Then
            Return False
        End If
        Dim paragraphs = WorkDocument.GetParagraphs()
        Dim startIndex = paragraphs.IndexOf(startP)
        Dim endIndex = paragraphs.IndexOf(endP)
        ' The paragraph before the start closes the previous section, so its properties must hold
        ' that section break.
        Dim changeP = paragraphs.ElementAtOrDefault(startIndex - 1)
        ' In WordprocessingML a paragraph's section properties describe the section ending at that
        ' paragraph, so this one holds the column layout of the range.
        Dim continueP = paragraphs.ElementAtOrDefault(endIndex + 1)
        Dim changeRP = changeP.ParagraphProperties
        If IsNothing(changeRP) Then
            Return False
        End If
        Dim continueRP = continueP.ParagraphProperties
        If IsNothing(continueRP) Then
            Return False
        End If
        Dim section = continueRP.SectionProperties
        If IsNothing(section) Then
            Return False
        End If

        ' Both boundaries must carry a section break; a break only after the range would leave it
        ' joined to the preceding section.
        Dim sectionP = changeRP.SectionProperties
        If IsNothing(sectionP) Then
            Return False
        End If

        Dim columns = section.Elements(Of Columns).FirstOrDefault
        If IsNothing(columns) Then
            Return False
        End If
        ' Exactly two columns are required; one or three columns fail.
        If Not 2 = columns.ColumnCount.Value Then
            Return False
        End If
        ' The answer document is read at the same position only to obtain the expected column
        ' spacing.
        Dim endPAns = AnswerDocument.GetParagraph(MeanTextEnd, True, False, True)
        Dim paragraphsAns = AnswerDocument.GetParagraphs()
        Dim endIndexAns As Integer = paragraphsAns.IndexOf(endPAns)
        Dim nextPAns = paragraphsAns.ElementAtOrDefault(endIndexAns + 1)
        Dim nextRPAns = nextPAns.ParagraphProperties
        Dim sectionAns = nextRPAns.SectionProperties
        Dim columnAns = sectionAns.Elements(Of Columns)().FirstOrDefault()
        If Not IsSameVal_OpenXmlSimpleType(columns.Space, columnAns.Space) Then
            Return False
        End If
        ' The separator attribute must be true for a vertical line to appear between the columns.
        If Not columns.Separator.Value Then
            Return False
        End If

        Return True
    End Function
End Class
