' Checks that the hyperlink on a fixed link text in the work document has the same target as in
' the answer document. It compares the external flag and the URI of the relationship each link's
' Id refers to.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_19_01
  Inherits AbstractWordprocessingDocumentVerifier
  Private Const TargetText As String = "編み図はこちら"

  Protected Overrides Function VerifyInner() As Boolean
    Dim workHyperLink As Hyperlink = WorkDocument.getHyperLink(TargetText, False)
    If workHyperLink Is Nothing Then Return False
    ' The hyperlink element holds only a relationship Id; the address itself is stored in the main
    ' part's hyperlink relationships, matched here by that Id.
    Dim workHyperLinkRelationship As HyperlinkRelationship =
      WorkDocument.Document.MainDocumentPart.HyperlinkRelationships.FirstOrDefault(
          Function(h) h.Id.ToString = workHyperLink.Id.Value)

    Dim answerHyperLink As Hyperlink = AnswerDocument.getHyperLink(TargetText, False)
    Dim answerHyperLinkRelationship As HyperlinkRelationship =
      AnswerDocument.Document.MainDocumentPart.HyperlinkRelationships.FirstOrDefault(
          Function(h) h.Id.ToString = answerHyperLink.Id.Value)

    If workHyperLinkRelationship.IsExternal <> answerHyperLinkRelationship.IsExternal Then
      Return False
    End If
    ' URIs are compared as strings, so even a trailing slash difference counts as a mismatch.
    If workHyperLinkRelationship.Uri.ToString <> answerHyperLinkRelationship.Uri.ToString Then
      Return False
    End If
    Return True
  End Function

End Class
