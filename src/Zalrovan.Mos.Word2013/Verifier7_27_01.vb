' Finds the bookmark start with a fixed name anywhere in the work document's main part and takes
' the paragraph that contains it. It joins all Text elements of that paragraph and passes when the
' result starts with a fixed phrase. Only the paragraph holding the bookmark start is read, not
' the range up to the bookmark end.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

Public Class Verifier7_27_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const MeanBookMarkName As String = "編み糸の確認"
    Private Const MeanText As String = "編み糸の種類"

    Protected Overrides Function VerifyInner() As Boolean
        Dim startMark As BookmarkStart = GetBookmarkStart(Me.WorkDocument, MeanBookMarkName)
        If (startMark Is Nothing) Then
            Return False
        End If

        'しおりのよって囲まれている段落を取得
        Dim parentParagraph As Paragraph = startMark.Ancestors(Of Paragraph).FirstOrDefault()
        ' A bookmark start that has no paragraph ancestor fails here.
        If (parentParagraph Is Nothing) Then
            Return False
        End If
        Dim texts As IEnumerable(Of Text) = parentParagraph.Descendants(Of Text)()

        If (texts Is Nothing) Then
            'しおり内にテキスト情報がありません
            Return False
        End If
        ' Descendants returns a sequence, so this count test is what rejects a paragraph with no
        ' text.
        If texts.Count = 0 Then
            'テキスト情報が登録されていません
            Return False
        End If

        'テキス取得
        Dim strTexts As New System.Text.StringBuilder()
        ' Text elements are joined in document order, so a phrase split across runs still matches,
        ' and StartsWith lets any trailing text pass.
        For Each text_ As Text In texts
            strTexts.Append(text_.Text)
        Next

        'テキス比較
        Return strTexts.ToString.StartsWith(MeanText)
    End Function

    Private Function GetBookmarkStart(ByVal doc As WordprocessingDocument, ByVal [name] As String) As BookmarkStart
        ' Names are compared exactly and case-sensitively; if several starts share the name, the
        ' first one in document order is used.
        Return doc.Document.MainDocumentPart.RootElement.Descendants(Of BookmarkStart)().Where(Function(b) (b.[Name] IsNot Nothing) AndAlso b.[Name].Value.Equals([name])).FirstOrDefault()
    End Function


End Class
