' Compares the table of contents in the work document with the answer. Each document is anchored
' at the paragraph with the contents heading, and GetMokujiParagraphs gathers the entry paragraphs
' from the next sibling onward. The two lists must match in length and, position by position, in
' the text of each entry's first hyperlink.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MokujiText As String = "Contents"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workParagraph As Paragraph = Me.WorkDocument.GetParagraph(Verifier5_16_01.MokujiText, False, False, True).NextSibling(Of Paragraph)
        Dim answerParagraph As Paragraph = Me.AnswerDocument.GetParagraph(Verifier5_16_01.MokujiText, False, False, True).NextSibling(Of Paragraph)

        ' A missing paragraph after the heading in the work document fails the check.
        If workParagraph Is Nothing Then
            Return False
        End If

        Dim workDoccollection As IEnumerable(Of Paragraph) = Me.GetMokujiParagraphs(workParagraph)
        Dim ansCollection As IEnumerable(Of Paragraph) = Me.GetMokujiParagraphs(answerParagraph)

        ' Equal counts pass here, even when both are zero.
        If workDoccollection.Count <> ansCollection.Count Then
            Return False
        End If

        For i As Integer = 0 To workDoccollection.Count - 1
            Dim para As Paragraph = workDoccollection(i)
            Dim ansPara As Paragraph = ansCollection(i)
            ' Only the first direct Hyperlink of each paragraph is read, so other runs in the
            ' paragraph are not compared.
            Dim paraText As String = Me.GetText(para.GetFirstChild(Of Hyperlink))
            Dim ansText As String = Me.GetText(ansPara.GetFirstChild(Of Hyperlink))

            If Not paraText.Equals(ansText) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' 目次が挿入されている段落一覧を返す
    ''' </summary>
    ''' <param name="startParagraph">開始段落</param>
    ''' <returns>目次が挿入されている段落一覧</returns>
    Private Function GetMokujiParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim rtnCollection As New List(Of Paragraph)
        Dim currentParagraph As Paragraph = startParagraph

        While currentParagraph.GetFirstChild(Of Hyperlink) IsNot Nothing
            rtnCollection.Add(currentParagraph)
            currentParagraph = currentParagraph.NextSibling(Of Paragraph)
        End While

        Return rtnCollection
    End Function
End Class
