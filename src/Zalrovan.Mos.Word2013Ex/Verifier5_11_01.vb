' Checks that a style was applied to one paragraph alone. The paragraph's style name in the work
' document must equal the answer's, and it must differ from the styles of the paragraphs directly
' before and after it.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraph As Paragraph = Me.WorkDocument.GetParagraph("釣れたるを誇らず　釣れざるを悔やまず", True, False, True)
        Dim ansParagraph As Paragraph = Me.AnswerDocument.GetParagraph("釣れたるを誇らず　釣れざるを悔やまず", True, False, True)

        Dim style As String = Me.WorkDocument.GetStyleName(paragraph)
        Dim answerstyle As String = Me.AnswerDocument.GetStyleName(ansParagraph)
        ' Shared String.Equals treats two Nothing values as equal, so an unstyled paragraph
        ' matches an unstyled answer.
        If Not String.Equals(style, answerstyle) Then
            Return False
        End If

        ' A style that matches a neighbour would mean it reaches beyond the target paragraph.
        If style.Equals(Me.WorkDocument.GetStyleName(paragraph.PreviousSibling(Of Paragraph))) Then
            Return False    '前段落のスタイルと同一
        End If
        If style.Equals(Me.WorkDocument.GetStyleName(paragraph.NextSibling(Of Paragraph))) Then
            Return False    '次段落のスタイルと同一
        End If

        Return True
    End Function

End Class
