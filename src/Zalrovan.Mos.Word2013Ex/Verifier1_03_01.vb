' Checks one named paragraph style in the work document against the same style in the answer
' document, then checks how that style is applied. VerifyInner compares the style type, the base
' style, the justification and four indentation values through the base-class helpers, and returns
' False at the first mismatch. It ends with IsUsedStyle. In practice mode it passes Nothing;
' otherwise it passes the three paragraphs that follow a heading paragraph found by its text. A
' True result from IsUsedStyle fails the check.
Imports System
Imports System.Collections.Generic
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier1_03_01
    Inherits AbstractWordprocessingDocumentVerifier


    Private Const StyleName As String = "コメント"

    ''' <summary>
    ''' Each comparison returns False on the first mismatch, so the order only decides which
    ''' difference ends the check. True is reached only when every comparison and the usage check
    ''' pass.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetStyle = WorkDocument.GetStyleByName(StyleName)
        Dim answerStyle = AnswerDocument.GetStyleByName(StyleName)

        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetStyle.Type, answerStyle.Type) Then
            Return False
        End If

        If Not MyBase.IsSameVal_OpenXmlLeafElement(targetStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If

        Dim targetParagraphProperties = targetStyle.StyleParagraphProperties
        Dim answerParagraphProperties = answerStyle.StyleParagraphProperties

        If Not MyBase.IsSameVal_OpenXmlLeafElement(targetParagraphProperties.Justification, answerParagraphProperties.Justification) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetParagraphProperties.Indentation.LeftChars, answerParagraphProperties.Indentation.LeftChars) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetParagraphProperties.Indentation.RightChars, answerParagraphProperties.Indentation.RightChars) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetParagraphProperties.Indentation.HangingChars, answerParagraphProperties.Indentation.HangingChars) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetParagraphProperties.Indentation.Hanging, answerParagraphProperties.Indentation.Hanging) Then
            Return False
        End If

        ' Practice mode passes Nothing to IsUsedStyle instead of a paragraph list.
        If Mode = TestMode.Practice Then
            If MyBase.IsUsedStyle(WorkDocument, targetStyle, Nothing) Then
                Return False
            End If
        Else
            Dim targetParagraphs As New List(Of Paragraph)

            '先生からひとことの段落
            Dim header = WorkDocument.GetParagraph("先生からひとこと", False, True, True)

            For i As Integer = 1 To 3
                ' For i from 1 to 3 this reads the paragraphs at the header's position plus one,
                ' two and three, so the three paragraphs right after the heading are the ones
                ' given to IsUsedStyle.
                Dim p = WorkDocument.GetParagraphs()(WorkDocument.GetParagraphs().IndexOf(header) + i)
                If p Is Nothing Then
                    Return False
                End If
                targetParagraphs.Add(p)
            Next

            If MyBase.IsUsedStyle(WorkDocument, targetStyle, targetParagraphs) Then
                Return False
            End If

        End If


        Return True
    End Function
End Class
