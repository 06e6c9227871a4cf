Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Passes when a continuous section break ends the section just before the target paragraph.
''' </summary>
Public Class Verifier4_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "有志の方募集"

    ''' <summary>
    ''' Locates the target paragraph, takes the sectPr stored in the paragraph just before it,
    ''' resolves a related sectPr by rsid, and passes only when that resolved sectPr declares a
    ''' continuous type.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraph As Paragraph = WorkDocument.GetParagraph(TargetText, True, False, True)
        If paragraph Is Nothing Then
            Return False
        End If

        Dim answerParagraph As Paragraph = AnswerDocument.GetParagraph(TargetText, True, False, True)

        'セクション区切り直前段落
        Dim sectionEndParagraph As Paragraph = _
            CType(paragraph.ElementsBefore().LastOrDefault(), Paragraph)

        'セクション区切り直前段落のセクションプロパティ
        Dim sectionProperty As SectionProperties = sectionEndParagraph.Descendants(Of SectionProperties)().FirstOrDefault()
        ' A section break inside the body is stored in the pPr of the section's last paragraph, so
        ' without a sectPr there the target does not begin a new section.
        If sectionProperty Is Nothing Then
            Return False
        End If

        'セクションプロパティと一致する直前のセクションプロパティ
        Dim beforeSectionPropInParagraph As SectionProperties = _
            WorkDocument.Body.Descendants(Of SectionProperties)().Where( _
                Function(s As SectionProperties) _
                    s.RsidSect IsNot Nothing AndAlso ((sectionProperty.RsidR IsNot Nothing AndAlso s.RsidSect.Value = sectionProperty.RsidR.Value) OrElse (sectionProperty.RsidSect IsNot Nothing AndAlso s.RsidSect.Value = sectionProperty.RsidSect.Value)) _
                    AndAlso Not s.Equals(sectionProperty)).LastOrDefault()
        ' The search keeps the last other sectPr in document order whose rsidSect equals this
        ' one's rsidR or rsidSect; when none matches, the last sectPr in the body, normally the
        ' one ending the document, is judged instead.
        If beforeSectionPropInParagraph Is Nothing Then
            beforeSectionPropInParagraph = _
            WorkDocument.Body.Descendants(Of SectionProperties)().LastOrDefault()
        End If

        '段落種類
        Dim sectionType As SectionType = _
            beforeSectionPropInParagraph.Elements(Of SectionType)().FirstOrDefault()
        ' A missing w:type fails, so only an explicit continuous type passes.
        If sectionType IsNot Nothing Then
            ' Any other explicit type, such as nextPage, fails.
            If sectionType.Val.Value <> SectionMarkValues.Continuous Then
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function
End Class
