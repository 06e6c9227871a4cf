' Finds a hyperlink by the text "身体" in the work document. The paragraph containing it must be the
' body element immediately after the paragraph found by "毛繕い". The hyperlink's anchor must also
' equal the anchor of the answer's matching hyperlink.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier5_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "身体"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workHyperLink = Me.WorkDocument.getHyperLink(TargetText, False)
        If workHyperLink Is Nothing Then
            Return False
        End If

        Dim answerHyperLink = Me.AnswerDocument.getHyperLink(TargetText, False)
        Dim workPara = Me.WorkDocument.GetParagraph("毛繕い", False, False, True)
        If workPara Is Nothing Then
            Return False
        End If
        ' Indexes count all direct body children, including tables, so the link paragraph must be
        ' the very next body element. For example, if "毛繕い" is at index 7, the link must be at
        ' index 8.
        Dim workParaIndex = Me.WorkDocument.Body.ChildElements.IndexOf(workPara)
        Dim linkPara = workHyperLink.Ancestors(Of Paragraph).FirstOrDefault()
        Dim linkParaIndex = Me.WorkDocument.Body.ChildElements.IndexOf(linkPara)

        If workParaIndex + 1 <> linkParaIndex Then
            Return False
        End If

        ' Anchor names a bookmark inside the document, so internal link targets are compared
        ' rather than relationship ids.
        If Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workHyperLink.Anchor, answerHyperLink.Anchor) = False Then
            Return False
        End If


        Return True
    End Function
End Class
