' Checks a date field in the work document's first paragraph. VerifyInner compares that
' paragraph's joined field-code text with the answer document's. It then requires that the run
' after the TargetRunText label run opens a field and that the paragraph's last run closes one.
' The shown text must read as an era year and month after the label, and the justification must
' match the answer's. GetFieldCodeText and GetJustification read the same paragraph index from
' either document.
Imports System
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_08_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 1段落目を対象に
    ''' </summary>
    Private Const TargetIndex As Integer = 0

    Private Const TargetRunText As String = "作成日："


    Protected Overrides Function VerifyInner() As Boolean

        Dim fieldCodeText As String = GetFieldCodeText(WorkDocument, TargetIndex)

        Dim answerFieldCodeText As String = GetFieldCodeText(AnswerDocument, TargetIndex)

        'フィールドコードが異なれば、不正解
        If Not answerFieldCodeText.Equals(fieldCodeText) Then
            Return False
        End If

        '操作対象の段落
        Dim targetParagraph = WorkDocument.Paragraphs(TargetIndex)
        If targetParagraph Is Nothing Then
            Return False
        End If

        '正解の文書の段落
        Dim answerParagraph = AnswerDocument.Paragraphs(TargetIndex)

        '操作対象の段落内にある"作成日："というラン
        Dim targetRun = targetParagraph.Source.Elements(Of Run)().Where(
            Function(r) r.Elements(Of Text)().FirstOrDefault() IsNot Nothing AndAlso TargetRunText.Equals(r.Elements(Of Text)().FirstOrDefault().Text)
        ).FirstOrDefault()

        '"作成日："のランより後にあるラン
        Dim followingRuns = targetParagraph.Source.Elements(Of Run)().Where(
            Function(r) targetParagraph.Source.Elements(Of Run)().IndexOf(targetRun) < targetParagraph.Source.Elements(Of Run)().IndexOf(r)
        )

        Dim beginRun = followingRuns.FirstOrDefault()

        '"作成日："の直後のランのFieldCharは、フィールド開始（fldChar begin）のはず
        Dim beginFieldChar = beginRun.Elements(Of FieldChar).FirstOrDefault()
        If beginFieldChar Is Nothing Then
            Return False
        End If
        If beginFieldChar.FieldCharType.Value <> DocumentFormat.OpenXml.Wordprocessing.FieldCharValues.Begin Then
            Return False
        End If

        ' The last following run must carry the end character, so nothing may come after the field
        ' in the paragraph, and a trailing text run fails.
        Dim lastRun = followingRuns.LastOrDefault()


        Dim endFieldChar = lastRun.Elements(Of FieldChar).FirstOrDefault()
        If endFieldChar Is Nothing Then
            Return False
        End If
        If endFieldChar.FieldCharType.Value <> DocumentFormat.OpenXml.Wordprocessing.FieldCharValues.End Then
            Return False
        End If


        '和暦段落の確認
        Dim paragraphText As String = targetParagraph.Text
        ' The patterns are not anchored, so the date may sit anywhere in the paragraph.
        ' 作成日：平成30年4月 matches the first pattern. 作成日：令和元年5月 fails the first pattern, then matches
        ' the second after 元年 is rewritten as 1年.
        If Not System.Text.RegularExpressions.Regex.IsMatch(paragraphText, "作成日：平成\d{1,2}年\d{1,2}月") Then
            If Not System.Text.RegularExpressions.Regex.IsMatch(paragraphText.Replace("元年", "1年"), "作成日：令和\d{1,2}年\d{1,2}月") Then
                Return False
            End If
        End If

        '段落書式の配置が一致するか確認
        Dim targetJustification = GetJustification(WorkDocument, TargetIndex)
        Dim answerJustification = GetJustification(AnswerDocument, TargetIndex)

        If Not MyBase.IsSameVal_OpenXmlLeafElement(targetJustification, answerJustification) Then
            Return False
        End If

        Return True
    End Function


    Private Function GetFieldCodeText(ByVal docuemnt As WordprocessingDocument, ByVal targetIndex As Integer) As String

        If docuemnt.Paragraphs.Count < targetIndex Then
            Return String.Empty
        End If

        Dim parapraph = docuemnt.Paragraphs(targetIndex)

        Dim sb As New StringBuilder
        ' Instruction text split across several runs is joined in document order, so a field code
        ' broken into pieces compares equal to the same code in one piece.
        For Each c In parapraph.Source.Descendants(Of FieldCode)()
            sb.Append(c.InnerText)
        Next

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' 指定段落の配置を取得
    ''' </summary>
    ''' <param name="docuemnt">段落を取得する文書</param>
    ''' <param name="targetIndex">段落インデックス</param>
    ''' <returns></returns>
    Private Function GetJustification(docuemnt As WordprocessingDocument, targetIndex As Integer) As Justification

        If docuemnt.Paragraphs.Count < targetIndex Then
            Return Nothing
        End If

        Dim parapraph = docuemnt.Paragraphs(targetIndex)
        ' Nothing is returned for a paragraph without properties, so that paragraph is compared as
        ' having no justification element.
        If parapraph.ParagraphProperties Is Nothing Then
            Return Nothing
        End If

        Return parapraph.ParagraphProperties.Justification

    End Function

End Class
