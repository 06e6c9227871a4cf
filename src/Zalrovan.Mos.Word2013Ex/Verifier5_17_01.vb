' Checks the index that follows the paragraph containing SakuinText in the work document against
' the same region of the answer document. VerifyInner finds that heading in each document and
' takes its next paragraph, GetSakuinParagraphs collects the consecutive sibling paragraphs after
' it, and the two lists are compared pair by pair through GetText. The work list must be non-empty
' and the same length as the answer list, and every pair must match in order. IsSameTabs compares
' two tab-stop collections by their Val and Leader.
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Heading text looked up in both documents; the index entries are read from the paragraphs
    ''' that follow it.
    ''' </summary>
    Private Const SakuinText As String = "Index"

    Protected Overrides Function VerifyInner() As Boolean
        '作業対象の「索引」段落
        Dim sakuinParaWork As Paragraph = WorkDocument.GetParagraph(SakuinText, False, False, True).NextSibling(Of Paragraph)()
        '正解の「索引」段落
        Dim sakuinParaAnswer As Paragraph = AnswerDocument.GetParagraph(SakuinText, False, False, True).NextSibling(Of Paragraph)()

        If sakuinParaWork Is Nothing Then
            Return False
        End If

        ' GetSakuinParagraphs starts at the sibling after the paragraph passed in, so the
        ' collected list begins two paragraphs below the heading.
        Dim sakuinParasWork As IEnumerable(Of Paragraph) = GetSakuinParagraphs(sakuinParaWork)
        Dim sakuinParasAnswer As IEnumerable(Of Paragraph) = GetSakuinParagraphs(sakuinParaAnswer)

        ' An empty work list fails outright, even if the answer list is also empty and the counts
        ' would otherwise agree.
        If sakuinParasWork.Count = 0 Then
            Return False
        ElseIf sakuinParasWork.Count <> sakuinParasAnswer.Count Then
            Return False
        Else
            For i As Integer = 0 To sakuinParasWork.Count - 1
                Dim workPara As Paragraph = sakuinParasWork(i)
                Dim ansPara As Paragraph = sakuinParasAnswer(i)

                ' Order matters: with five entries on each side, a difference in the third pair
                ' returns False even if the same text appears elsewhere.
                If Not String.Equals(GetText(workPara), GetText(ansPara)) Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Walks forward from startParagraph and stops at the first paragraph that has no Text and
    ''' whose first FieldChar is not an End mark.
    ''' </summary>
    Private Function GetSakuinParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim list As New List(Of Paragraph)
        Dim curPara As Paragraph = startParagraph

        curPara = curPara.NextSibling(Of Paragraph)()
        ' A paragraph holding only the closing mark of a field still counts as part of the index,
        ' so the field's last paragraph is included.
        While curPara.Descendants(Of Text)().FirstOrDefault() IsNot Nothing OrElse (curPara.Descendants(Of FieldChar)().FirstOrDefault() IsNot Nothing AndAlso curPara.Descendants(Of FieldChar)().FirstOrDefault().FieldCharType.Value = FieldCharValues.[End])
            list.Add(curPara)

            curPara = curPara.NextSibling(Of Paragraph)()
        End While

        Return list
    End Function


    ''' <summary>
    ''' Returns True when both are Nothing; otherwise tab stops are compared by index, so two stops
    ''' in a different order are not equal.
    ''' </summary>
    Private Function IsSameTabs(ByVal work As Tabs, ByVal answer As Tabs) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        Dim workTabStops As IEnumerable(Of TabStop) = work.Elements(Of TabStop)()
        Dim ansTabStops As IEnumerable(Of TabStop) = answer.Elements(Of TabStop)()

        If workTabStops.Count <> ansTabStops.Count Then
            Return False
        Else
            For i As Integer = 0 To workTabStops.Count - 1
                Dim workTabStop As TabStop = workTabStops(i)
                Dim ansTabStop As TabStop = ansTabStops(i)

                If Not IsSameVal_OpenXmlSimpleType(workTabStop.Val, ansTabStop.Val) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(workTabStop.Leader, ansTabStop.Leader) Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

End Class
