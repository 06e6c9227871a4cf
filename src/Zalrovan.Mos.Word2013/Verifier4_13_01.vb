' Compares indentation of the paragraphs that follow six heading texts between the work and answer
' documents. GetCandidacyParagraphs finds each text in order and collects the element right after
' each match. VerifyInner then pairs work and answer paragraphs by position and requires equal
' LeftChars, FirstLineChars and FirstLine values, with the work paragraph required to have
' properties and an Indentation.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>4_13_01: 指定したインデントを設定する</summary>
Public Class Verifier4_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Shared ReadOnly TargetTexts As New List(Of String)(New String() {
                                                "子供服",
                                                "園の制服",
                                                "生活雑貨類",
                                                "絵本、DVD",
                                                "おもちゃ",
                                                "不要となった手芸用品"
                                              })

    Protected Overrides Function VerifyInner() As Boolean
        Dim workParagraphs = Me.GetCandidacyParagraphs(MyBase.WorkDocument)
        If workParagraphs Is Nothing Then Return False
        Dim answerParagprahs = Me.GetCandidacyParagraphs(MyBase.AnswerDocument)
        ' Both lists come from the same six texts, so a complete work list always has six entries;
        ' the count test pairs it with the answer list.
        If workParagraphs.Count <> answerParagprahs.Count Then Return False
        For index = 0 To answerParagprahs.Count - 1
            Dim workParagraph As Paragraph = workParagraphs(index)
            Dim answerParagprah As Paragraph = answerParagprahs(index)
            Dim workParagraphProperties = workParagraph.ParagraphProperties
            If workParagraphProperties Is Nothing Then Return False
            Dim answerParagraphProperties = answerParagprah.ParagraphProperties
            Dim workIndent = workParagraphProperties.Indentation
            If workIndent Is Nothing Then Return False
            Dim answerIndent = answerParagraphProperties.Indentation
            ' LeftChars and FirstLineChars are character-unit indents, while FirstLine is in
            ' twentieths of a point; all three must agree with the answer.
            If Not IsSameVal_OpenXmlSimpleType(workIndent.LeftChars, answerIndent.LeftChars) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workIndent.FirstLineChars, answerIndent.FirstLineChars) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workIndent.FirstLine, answerIndent.FirstLine) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing unless all six texts are found in list order; otherwise returns one
    ''' paragraph per text.
    ''' </summary>
    Private Function GetCandidacyParagraphs(ByVal document As WordprocessingDocument) As List(Of Paragraph)
        Dim paragraphs = document.GetParagraphs()
        Dim index As Integer = 0
        Dim tmpParagraphs = New List(Of Paragraph)()
        For Each p In paragraphs
            If TargetTexts(index).Equals(p.InnerText) Then
                index = index + 1
                ' The element right after the matching paragraph is taken, not the match itself;
                ' the cast requires that sibling to be a Paragraph.
                tmpParagraphs.Add(CType(p.ElementsAfter().First(), Paragraph))
            End If
            If index = TargetTexts.Count() Then
                Exit For
            End If
        Next p

        If tmpParagraphs.Count <> TargetTexts.Count Then
            Return Nothing
        End If

        Return tmpParagraphs
    End Function

End Class
