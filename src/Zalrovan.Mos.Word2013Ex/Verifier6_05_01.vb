' Checks the heading-1 layout around the "鉢" section. It collects the body-level paragraphs whose
' style id matches the "heading 1" style. The target heading must come right after the "必要な道具"
' heading in that list. Every required phrase must appear between the target and the "用土" heading.
' A table must sit directly above the target, with only blank paragraphs allowed in between.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const BeforeHeading1Text = "🍃必要な道具"
    Private Const TargetHeading1Text = "🍃鉢"
    Private Const AfterHeading1Text = "🍃用土"
    ''' <summary>
    ''' Phrases that must each occur, as a substring, in some paragraph between the target heading
    ''' and the "用土" heading.
    ''' </summary>
    Private ReadOnly ValidTexts As New List(Of String) From {
        "一般的によく使用される",
        "軽くて手軽に移動でき、",
        "一鉢がほぼすっぽりと入ります"
    }

    Protected Overrides Function VerifyInner() As Boolean
        Dim styleHeading1 = WorkDocument.GetStyleByName("heading 1")

        Dim paras = WorkDocument.Body.Elements(Of Paragraph)().Where(
                Function(p)
                    Return p.ParagraphProperties IsNot Nothing AndAlso
                           p.ParagraphProperties.ParagraphStyleId IsNot Nothing AndAlso
                           IsSameVal_OpenXmlSimpleType(styleHeading1.StyleId, DirectCast(p.ParagraphProperties.ParagraphStyleId, StringType).Val)
                End Function
            )

        Dim target = paras.FirstOrDefault(Function(p) TargetHeading1Text.Equals(GetText(p)))
        If target Is Nothing Then
            Return False
        End If

        ' 見出し1の前段落が適切ではない
        Dim before = paras.FirstOrDefault(Function(p) BeforeHeading1Text.Equals(GetText(p)))
        ' Positions are counted within the heading-1 list only, so body text between the headings
        ' doesn't matter: headings [必要な道具, 鉢, 用土] give 1 = 0 + 1 and pass.
        If paras.IndexOf(target) <> paras.IndexOf(before) + 1 Then
            Return False
        End If

        Dim after = paras.FirstOrDefault(Function(p) AfterHeading1Text.Equals(GetText(p)))

        Dim sameTextCount = 0
        For Each textFromList In ValidTexts
            ' 目的の段落から 後段落になるところまでの各要素のテキストを取得
            For i = WorkDocument.GetParagraphs().IndexOf(target) + 1 To WorkDocument.GetParagraphs().IndexOf(after) - 1
                Dim elementText = GetText(WorkDocument.GetParagraphs()(i))
                ' 該当テキストが存在する場合は数カウントアップ
                If elementText.Contains(textFromList) Then
                    sameTextCount += 1
                    ' A phrase counts at most once however many paragraphs contain it, so the
                    ' total reaches ValidTexts.Count (3) only when every phrase is found.
                    Exit For
                End If
            Next
        Next

        ' 存在するテキストの数が、リストから求めた数と異なる場合は適切でない
        If sameTextCount <> ValidTexts.Count Then
            Return False
        End If

        Dim previous As OpenXmlElement = target
        Dim hasTable = False
        ' Walks backwards over sibling elements: blank paragraphs are skipped and a table ends the
        ' walk with success. A non-blank paragraph, any other element, or running out of siblings
        ' ends it with failure.
        While previous IsNot Nothing
            previous = previous.PreviousSibling(Of OpenXmlElement)()
            If TypeOf previous Is Table Then
                hasTable = True
                Exit While
            ElseIf TypeOf previous Is Paragraph Then
                If Not String.IsNullOrWhiteSpace(previous.InnerText) Then
                    Exit While
                End If
            Else
                Exit While
            End If
        End While
        If Not hasTable Then
            Return False
        End If

        Return True
    End Function

End Class
