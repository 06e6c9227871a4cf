' Checks three things in the work document's last section: it uses a distinct first-page header,
' its page numbering starts at zero, and the first paragraph of that header reads HeaderText. The
' header comes from GetHeader using the relationship id of the first-page HeaderReference, and its
' text is rebuilt run by run.
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier2_14_01 : Inherits AbstractWordprocessingDocumentVerifier
    Private Const HeaderText As String = "今月のおすすめツアー"
    Protected Overrides Function VerifyInner() As Boolean
        ' LastOrDefault over all descendants picks the last sectPr in document order, which is the
        ' body-level one governing the final section.
        Dim sectionProperties As SectionProperties = WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault()

        Dim titlePage As TitlePage = sectionProperties.Elements(Of TitlePage).FirstOrDefault()
        If titlePage Is Nothing Then
            Return False
        End If
        Dim pageNumber As PageNumberType = sectionProperties.Elements(Of PageNumberType).FirstOrDefault()
        ' With numbering starting at 0, the first page counts as 0 and the following page shows 1.
        If pageNumber.Start.Value <> 0 Then
            Return False
        End If
        Dim header As DocumentFormat.OpenXml.Wordprocessing.Header = GetHeader(WorkDocument, sectionProperties.Elements(Of HeaderReference).Where(Function(fp) fp.Type.Value = HeaderFooterValues.First).FirstOrDefault().Id.Value)
        Dim text As New StringBuilder
        ' Only direct Run children of the first paragraph are read, taking the first Text of each.
        ' For example, HeaderText split across two runs still matches, but text inside a field or
        ' hyperlink is not collected.
        For Each r As Run In header.Elements(Of Paragraph)().FirstOrDefault().Elements(Of Run)()
            Dim t As Text = r.Elements(Of Text).FirstOrDefault()
            If t Is Nothing Then
                Continue For
            End If
            text.Append(t.Text)
        Next
        If Not HeaderText.Equals(text.ToString) Then
            Return False
        End If
        Return True
    End Function
End Class
