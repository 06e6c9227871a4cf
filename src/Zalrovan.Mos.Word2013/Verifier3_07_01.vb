' Verifies the date/time field in the target paragraph of the work document against the answer
' document. VerifyInner first compares the joined field instruction text of both documents. It
' then checks that the work paragraph's non-drawing runs open with a field begin character and
' close with a field end character. Next it tests the shown text for a year-month-day date, and
' finally it compares the paragraph justification.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument
Imports System.Text.RegularExpressions
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing

''' <summary>
''' 日付と時刻
''' </summary>
Public Class Verifier3_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 対象のパラグラフインデックス
    ''' </summary>
    ''' <remarks>
    ''' H.実行 指示2:日付／時刻
    ''' </remarks>
    Private Const TargetIndex As Integer = 2

    Protected Overrides Function VerifyInner() As Boolean

        '1.日付と時刻フィールドの確認
        Dim workFieldText As String = GetFieldCodeText(WorkDocument, TargetIndex)
        Dim ansFieldText As String = GetFieldCodeText(AnswerDocument, TargetIndex)
        ' If neither document has the paragraph, both helpers return an empty string, so this
        ' comparison on its own passes.
        If Not ansFieldText.Equals(workFieldText) Then
            Return False
        End If

        Dim workParagraph As ParagraphWrapper = WorkDocument.Paragraphs(TargetIndex)
        If workParagraph Is Nothing Then Return False
        Dim ansParagraph As ParagraphWrapper = AnswerDocument.Paragraphs(TargetIndex)
        ' Only direct child runs that hold no drawing are kept, so an inline picture beside the
        ' field does not hide the field characters. For runs such as begin, instruction, separate,
        ' result and end, the first run holds Begin and the last holds End. A plain text run after
        ' the end character makes the end check below fail.
        Dim workFieldRuns = workParagraph.Source.Elements(Of Run).Where(Function(r) r.Descendants(Of Drawing).Count = 0)

        'フィールド開始文字の確認
        Dim workStartFieldRun = workFieldRuns.FirstOrDefault()
        Dim workStartField = workStartFieldRun.Elements(Of FieldChar).FirstOrDefault()
        If workStartField Is Nothing Then Return False
        If workStartField.FieldCharType.Value <> FieldCharValues.Begin Then
            Return False
        End If

        'フィールド終了文字の確認
        Dim workEndFieldRun = workFieldRuns.LastOrDefault()
        Dim workEndField = workEndFieldRun.Elements(Of FieldChar).FirstOrDefault()
        If workEndField Is Nothing Then Return False
        If workEndField.FieldCharType.Value <> FieldCharValues.End Then
            Return False
        End If

        '実行後の段落確認：日付
        Dim text As String = workParagraph.Text
        ' The pattern is not anchored, so a four-digit year followed by 年, one or two digits with
        ' 月, and one or two digits with 日 may appear anywhere in the paragraph text.
        If Not Regex.IsMatch(text, "\d{4}年\d{1,2}月\d{1,2}日") Then
            Return False
        End If

        '2.日付文字列（YYYY年MM月DD日 の形式）が右揃え設定されていることの確認
        '右揃え確認
        Dim workJustification = GetJustification(WorkDocument, TargetIndex)
        Dim ansJustification = GetJustification(AnswerDocument, TargetIndex)

        If Not IsSameVal_OpenXmlLeafElement(Of Justification)(workJustification, ansJustification) Then
            Return False
        End If

        Return True
    End Function

    Private Function GetFieldCodeText(docuemnt As WordprocessingDocument, targetIndex As Integer) As String
        If (docuemnt.Paragraphs.Count <= targetIndex) Then Return String.Empty
        Dim paragraph As ParagraphWrapper = docuemnt.Paragraphs(targetIndex)
        ' FieldCode elements are joined in document order, so an instruction split across several
        ' runs compares as one string.
        Dim fieldCodes = paragraph.Source.Descendants(Of FieldCode)()
        Dim fieldText As New System.Text.StringBuilder()
        For Each f In fieldCodes
            fieldText.Append(f.InnerText)
        Next
        Return fieldText.ToString()
    End Function

    Private Function GetJustification(docuemnt As WordprocessingDocument, targetIndex As Integer) As Justification
        ' Nothing is returned both for a missing paragraph and for one without paragraph
        ' properties, so both cases reach the justification comparison in the same way.
        If (docuemnt.Paragraphs.Count <= targetIndex) Then Return Nothing
        Dim paragraph As ParagraphWrapper = docuemnt.Paragraphs(targetIndex)
        If (paragraph.ParagraphProperties Is Nothing) Then
            Return Nothing
        End If
        Return paragraph.ParagraphProperties.Justification
    End Function
End Class
