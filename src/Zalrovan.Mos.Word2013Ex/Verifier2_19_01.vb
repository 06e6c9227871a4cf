' Checks that the first paragraph of the header and the footer used by the document's last section
' both carry the style named by StyleName. The header is checked first, so the footer is only read
' once the header has passed.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


Public Class Verifier2_19_01
  Inherits AbstractWordprocessingDocumentVerifier

  ' // 閾値の定数
  Private Const StyleName As String = "共通"

#Region "Override"
  Protected Overrides Function VerifyInner() As Boolean

    ' The last SectionProperties in the body describes the final section, and only its Default
    ' header and footer references are examined, not first-page or even-page ones.
    Dim sectionProperty = WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault()
    Dim headerref = sectionProperty.Elements(Of HeaderReference).FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default)
    Dim footerref = sectionProperty.Elements(Of FooterReference).FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default)

    Dim headero = GetHeader(WorkDocument, headerref.Id.Value)
    Dim headerp = headero.Elements(Of Paragraph).FirstOrDefault()
    Dim headerStyle = WorkDocument.GetStyleByParagraph(headerp)
    ' String.Equals is an ordinal, case-sensitive comparison of the resolved style's name with the
    ' constant.
    If (Not StyleName.Equals(headerStyle.StyleName.Val.Value)) Then
      Return False
    End If

    Dim footero = GetFooter(WorkDocument, footerref.Id.Value)
    Dim footerp = footero.Elements(Of Paragraph).FirstOrDefault()
    Dim footerStyle = WorkDocument.GetStyleByParagraph(footerp)
    If (Not StyleName.Equals(footerStyle.StyleName.Val.Value)) Then
      Return False
    End If

    Return True
  End Function
#End Region
End Class
