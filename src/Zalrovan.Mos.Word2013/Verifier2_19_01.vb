' Checks that the section break placed just before the target heading starts a new page. It finds
' the heading paragraph in the work document, expects section properties inside the paragraph
' before it, then finds the section properties linked to that break by a shared revision
' identifier and reads their section type. Only the work document is inspected.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    'Target Word text
    Private Const TargetText = "『渓谷散歩』概要"

    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル

        Dim workHeader = Me.WorkDocument.GetParagraph(TargetText, False, False, True)
        If workHeader Is Nothing Then
            Return False
        End If
        Dim workHeaderIndex As Integer = Me.WorkDocument.Body.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).IndexOf(workHeader)
        ' A section break stored in a paragraph's properties ends its section at that paragraph,
        ' so the heading's break sits in the preceding body paragraph.
        Dim sectionBreakPara As Paragraph = Me.WorkDocument.Body.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)(workHeaderIndex - 1)

        Dim workSectionPro As SectionProperties = sectionBreakPara.Descendants(Of SectionProperties).FirstOrDefault
        If workSectionPro Is Nothing Then
            Return False
        End If

        ' Keeps the last match whose RsidSect equals the break's RsidR or RsidSect, excluding the
        ' break itself.
        Dim workRelatedSectionPro As SectionProperties = Me.WorkDocument.Body.Descendants(Of SectionProperties)() _
                .Where(Function(s) s.RsidSect IsNot Nothing AndAlso ((workSectionPro.RsidR IsNot Nothing AndAlso s.RsidSect.Value = workSectionPro.RsidR.Value) OrElse (workSectionPro.RsidSect IsNot Nothing AndAlso s.RsidSect.Value = workSectionPro.RsidSect.Value)) AndAlso
                                               Not s.Equals(workSectionPro)).LastOrDefault
        'not find workSectionPro, pick up last one.
        If workRelatedSectionPro Is Nothing Then
            workRelatedSectionPro = Me.WorkDocument.Body.Descendants(Of SectionProperties)().LastOrDefault
        End If

        Dim workSectionType As SectionType = workRelatedSectionPro.Elements(Of SectionType).FirstOrDefault
        ' A missing section type counts as a pass, because next page is the default when no type
        ' is given.
        If Not workSectionType Is Nothing Then
            'find from settings, section options must be next page(default value).
            If workSectionType.Val.Value <> SectionMarkValues.NextPage Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
