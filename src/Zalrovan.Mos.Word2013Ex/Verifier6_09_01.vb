' Checks the footer of the body's last section. That section must have exactly one default footer
' reference. The first paragraph of the footer part it points to must use the style named
' "footer".
Option Strict Off

Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName = "footer"

    Protected Overrides Function VerifyInner() As Boolean
        ' The last SectionProperties in body order is the one checked.
        Dim lastSectionProperties = WorkDocument.Body.
                Descendants(Of SectionProperties)().LastOrDefault()

        ' セクション内に既定のフッターがひとつのみ設定されていない場合は不適切
        Dim defaultFooterReferences = lastSectionProperties.
                Elements(Of FooterReference)().Where(Function(hr) hr.Type.Value = HeaderFooterValues.Default)
        ' Only default-type references are counted, so first-page or even-page footers may also
        ' exist without failing.
        If defaultFooterReferences.Count <> 1 Then
            Return False
        End If

        ' 修正データを構成するフッター内容
        Dim workFooter = GetFooter(WorkDocument, lastSectionProperties.
                Elements(Of FooterReference)().
                FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default).
                Id.Value)
        Dim workFooterContent = workFooter.Elements(Of Paragraph)().FirstOrDefault()
        ' The style comes from the footer's first paragraph only; later footer paragraphs aren't
        ' examined.
        Dim workFooterStyle = WorkDocument.GetStyleByParagraph(workFooterContent)

        ' スタイルの検証
        If Not StyleName.Equals(workFooterStyle.StyleName.Val.Value) Then
            Return False
        End If


        Return True
    End Function

End Class
