' Three verifiers judge the work document by overriding VerifyInner. One checks that footer
' content controls whose text starts with a PAGE field are right-justified. One compares the
' category and keywords with the answer document, and its VerifyInnerMistake compares comments.
' The third reads a registry setting through WordRegistry.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_38_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The result starts False and turns True only after a matching block is right-justified, so a
    ''' document with no matching block fails, and any matching block with another justification
    ''' fails at once.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim result As Boolean = False
        For Each footer As FooterPart In WorkDocument.Document.MainDocumentPart.FooterParts
            For Each block As SdtBlock In footer.Footer.Descendants(Of SdtBlock)()
                If block.InnerText.StartsWith("p. PAGE    \* MERGEFORMAT") Then
                    Dim jc As Justification = block.Descendants(Of Justification)().FirstOrDefault()
                    If jc Is Nothing Then
                        ' A matching block that has no Justification element is skipped instead of
                        ' failing the check.
                        Continue For
                    End If
                    If Not "right".Equals(jc.Val.InnerText) Then Return False
                    result = True
                End If
            Next
        Next
        Return result
    End Function

End Class

Public Class Verifier5_39_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        Dim workCategory As String = WorkDocument.Category
        Dim answerCategory As String = AnswerDocument.Category
        If workCategory Is Nothing Then Return False
        If Not workCategory.Equals(answerCategory) Then Return False
        If WorkDocument.Keywords Is Nothing Then Return False
        Return WorkDocument.Keywords.Equals(AnswerDocument.Keywords)
    End Function

    ''' <summary>
    ''' A work comment of Nothing passes; a comment that is present must equal the answer's comment
    ''' exactly.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim workComment As String = WorkDocument.Comment
        Dim answerComment As String = AnswerDocument.Comment
        If workComment Is Nothing Then Return True
        If Not workComment.Equals(answerComment) Then Return False
        Return True
    End Function

End Class

Public Class Verifier5_40_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        ' The check passes only when the registry value read is exactly 1.
        Dim expandHeadings As Integer = WordRegistry(Of Integer).ExpandHeadings.GetValueByRegistry()
        If expandHeadings <> 1 Then Return False
        Return True
    End Function

End Class
