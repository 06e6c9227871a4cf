' Checks that the paragraph right after each listed heading text carries the same indentation
' attributes in the work document as in the answer document. GetCandidacyParagraphs walks a
' document's paragraphs, matches the TargetTexts entries in order, and collects the element that
' follows each match. VerifyInner compares the work and answer lists pair by pair, attribute by
' attribute. VerifyInnerMistake separately fails when a fixed other paragraph in the work document
' has any Indentation element.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IP = DocumentFormat.OpenXml.Drawing.Pictures
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Imports Zalrovan.Mos.Core

''' <summary>
''' 見出しに対して字下げを設定している
''' </summary>
Public Class Verifier7_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Heading texts to find, in this order; each must equal a paragraph's whole InnerText.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As List(Of String) =
        New List(Of String) From {"手編みセーターの作り方"}
    Private Shared ReadOnly MisstakeText As String = "作品の編み図はこちら"

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' 指定見出しの段落を分類する
        Dim targetParagraphs_work As List(Of Paragraph) =
            GetCandidacyParagraphs(WorkDocument)

        ' Nothing means not every heading was found in the work document.
        If targetParagraphs_work Is Nothing Then
            Return False
        End If

        ' 指定見出しの段落を分類する
        Dim targetParagraphs_answer As List(Of Paragraph) =
            GetCandidacyParagraphs(AnswerDocument)

        ' 個数チェック
        If targetParagraphs_work.Count <> targetParagraphs_answer.Count Then
            Return False
        End If

        ' Pairs are matched by position, so the nth collected paragraph of the work document is
        ' compared with the nth of the answer document.
        For num As Integer = 0 To targetParagraphs_answer.Count - 1

            Dim targetParagraph_work As Paragraph =
                targetParagraphs_work(num)
            Dim targetParagraph_answer As Paragraph =
                targetParagraphs_answer(num)

            Dim properties_work As ParagraphProperties =
                targetParagraph_work.ParagraphProperties
            Dim properties_answer As ParagraphProperties =
                targetParagraph_answer.ParagraphProperties
            ' A work paragraph with no properties, or below with no Indentation element, fails the
            ' check.
            If properties_work Is Nothing Then
                Return False
            End If

            Dim indentation_work As Indentation = properties_work.Indentation
            Dim indentation_answer As Indentation = properties_answer.Indentation
            If indentation_work Is Nothing Then
                Return False
            End If

            ' Left, Right and FirstLine are compared as StringValue and the character-based
            ' variants as Int32Value; any single mismatch fails.
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                indentation_work.Left, indentation_answer.Left) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                indentation_work.LeftChars, indentation_answer.LeftChars) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                indentation_work.Right, indentation_answer.Right) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                indentation_work.RightChars, indentation_answer.RightChars) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                indentation_work.FirstLineChars, indentation_answer.FirstLineChars) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                indentation_work.FirstLine, indentation_answer.FirstLine) Then
                Return False
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' ミストークを検証します。
    ''' 見出しに対して字下げを設定している
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim mistakeParagraph As Paragraph =
            WorkDocument.GetParagraph(MisstakeText, False, False, True)

        ' True means no mistake: a missing paragraph, missing properties or a missing Indentation
        ' all pass, and only an Indentation on that paragraph is reported.
        If mistakeParagraph Is Nothing Then
            Return True
        End If

        Dim paragraphProperties As ParagraphProperties =
            mistakeParagraph.ParagraphProperties

        If paragraphProperties Is Nothing Then
            Return True
        End If

        Dim indentation As Indentation =
            paragraphProperties.Indentation

        If indentation Is Nothing Then
            Return True
        End If

        ' インデントが存在する場合はミストーク
        Return False
    End Function

    ''' <summary>
    ''' 指定見出しの段落を分類する
    ''' </summary>
    Private Function GetCandidacyParagraphs(
                                document As WordprocessingDocument
                            ) As List(Of Paragraph)

        Dim paragraphs As IEnumerable(Of Paragraph) =
            document.GetParagraphs
        ' num indexes the next heading to find, so the headings must occur in list order; a later
        ' heading seen before an earlier one is not matched.
        Dim num As Integer = 0
        Dim targetParagraphs As New List(Of Paragraph)

        For Each paragraph As Paragraph In paragraphs

            If TargetTexts(num).Equals(paragraph.InnerText) Then
                num += 1
                ' The element immediately after the heading is cast to Paragraph and collected in
                ' place of the heading itself.
                targetParagraphs.Add(CType(paragraph.ElementsAfter.First, Paragraph))
            End If

            ' Stops once all headings are matched; otherwise TargetTexts(num) would index past the
            ' end of the list.
            If num = TargetTexts.Count Then
                Exit For
            End If
        Next

        ' Fewer matches than headings gives Nothing instead of a partial list.
        If targetParagraphs.Count <> TargetTexts.Count Then
            Return Nothing
        Else
            Return targetParagraphs
        End If

    End Function

End Class
