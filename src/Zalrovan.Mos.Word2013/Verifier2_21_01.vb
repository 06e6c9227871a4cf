' Checks that the hyperlink on the target text points to the same address as in the answer
' document. The hyperlink element holds only a relationship id, so the address is read from the
' main document part's hyperlink relationship with that id, and both its external flag and its URI
' must match.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Packaging

Public Class Verifier2_21_01
    Inherits AbstractWordprocessingDocumentVerifier

    'Target Word text
    Private Const TargetText = "Webページ"

    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル

        Dim workHyperLink As Hyperlink = Me.WorkDocument.getHyperLink(TargetText, False)
        If workHyperLink Is Nothing Then
            Return False
        End If

        'If hyperlink exist,then hyperlink rel exist
        Dim workRelation As HyperlinkRelationship = Me.WorkDocument.Document.MainDocumentPart.HyperlinkRelationships.FirstOrDefault(
            Function(h) h.Id.ToString = workHyperLink.Id.Value)

        Dim answerHyperLink As Hyperlink = Me.AnswerDocument.getHyperLink(TargetText, False)
        Dim answerRelation As HyperlinkRelationship = Me.AnswerDocument.Document.MainDocumentPart.HyperlinkRelationships.FirstOrDefault(
            Function(h) h.Id.ToString = answerHyperLink.Id.Value)

        'link to address
        If workRelation.IsExternal <> answerRelation.IsExternal Then
            Return False
        End If
        ' The URIs are compared as text, so a trailing slash or any other textual difference
        ' fails.
        If workRelation.Uri.ToString <> answerRelation.Uri.ToString Then
            Return False
        End If

        Return True

    End Function
End Class
