' Checks that the target paragraph's field displays exactly "7" and that its field code points to
' a _Ref bookmark on the paragraph whose text is the expected heading. VerifyInner first finds the
' paragraph by its full text. It then passes that paragraph to GetFieldCharRunsText, which joins
' the text of the runs from the field's begin marker through its end marker. Next it takes the
' bookmark name from the first non-blank field code and looks up the paragraph holding a
' BookmarkStart with that name. Any missing element or text mismatch returns False.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetParagraphText As String = "この冊子ではワインに関する基礎知識を紹介しています。ワインをおいしく飲む方法も載せていますので、参考にしてください（7ページ）。"
    Private Const BookMarkParagraphText As String = "ワインをおいしく飲むために"
    Private Const FieldCharText As String = "7"

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' 文書内の段落を取得し、該当の段落をリンク先とするブックマークを検索します。
        Dim targetParagraph As Paragraph = WorkDocument.GetParagraph(TargetParagraphText, False, True, True)
        If targetParagraph Is Nothing Then
            Return False
        End If

        ' Compares the joined field text with FieldCharText as a whole, so any extra characters in
        ' the field's runs make the check fail.
        Dim fieldCharRunsText As String = Me.GetFieldCharRunsText(targetParagraph)
        If Not FieldCharText.Equals(fieldCharRunsText) Then
            Return False
        End If

        ' Blank field codes are skipped, and the first one with non-whitespace text is treated as
        ' the reference instruction.
        Dim fieldCode As FieldCode = targetParagraph.Descendants(Of FieldCode).FirstOrDefault( _
                                Function(f) Not String.IsNullOrEmpty(f.InnerText.Trim))
        If fieldCode Is Nothing Then
            'フィールドコードがみつかりませんでした
            Return False
        End If

        ' Takes the first "_Ref" followed by digits, so a code such as " REF _Ref12345 \h " yields
        ' "_Ref12345".
        Dim bookmarkName As String = Regex.Match(fieldCode.InnerText, "_Ref[0-9]*").Value

        'ブックマークの場所にある段落を取得する
        Dim bookmarkTargetParagraph As Paragraph = WorkDocument.GetParagraphs().FirstOrDefault( _
                                            Function(p) p.Elements(Of BookmarkStart).FirstOrDefault( _
                                                            Function(b) b.Name.Value.Equals(bookmarkName)) IsNot Nothing)
        ' The paragraph found above is the first one, in document order, whose direct
        ' BookmarkStart children include that name.
        Dim bookmarkTargetParagraphText As String = Me.GetText(bookmarkTargetParagraph)


        If Not BookMarkParagraphText.Equals(bookmarkTargetParagraphText) Then
            'ブックマーク付き段落のテキストが異なります
            Return False
        End If

        '正常終了
        Return True

    End Function

    ''' <summary>
    ''' 段落内のフィールド内のテキストをすべて連結して取得します。
    ''' </summary>
    ''' <param name="paragraph">対象段落</param>
    ''' <returns>
    ''' フィールド内に含まれるすべてのテキスト。
    ''' フィールドが設定されていない場合や、検出できなかった場合などは、空文字を返します。
    ''' </returns>
    Private Function GetFieldCharRunsText(ByVal paragraph As Paragraph) As String
        Dim result As New StringBuilder()
        If paragraph Is Nothing Then
            Return result.ToString()
        End If

        ' Only runs that are direct children of the paragraph are scanned, so runs wrapped in
        ' other elements are not in the range.
        Dim runs As IEnumerable(Of Run) = paragraph.Elements(Of Run)()
        Dim fieldCharRuns As IEnumerable(Of Run) = runs.Where( _
                                    Function(r) r.GetFirstChild(Of FieldChar)() IsNot Nothing)
        Dim startFieldCharRun As Run = fieldCharRuns.FirstOrDefault( _
                                                    Function(r) r.GetFirstChild(Of FieldChar)().FieldCharType.Value = FieldCharValues.Begin)
        Dim endFieldCharRun As Run = fieldCharRuns.FirstOrDefault( _
                                                    Function(r) r.GetFirstChild(Of FieldChar)().FieldCharType.Value = FieldCharValues.[End])
        Dim startIndex As Integer = runs.IndexOf(startFieldCharRun)
        Dim endIndex As Integer = runs.IndexOf(endFieldCharRun)

        ' The inclusive range covers the begin run, the instruction runs, the separate run, the
        ' result runs and the end run. Instruction text sits in FieldCode, not Text, so only the
        ' result text is collected; for example, [begin][REF…][separate][7][end] gives "7".
        For i As Integer = startIndex To endIndex

            ' Only the first Text child of each run is read.
            Dim wt As Text = runs(i).GetFirstChild(Of Text)()

            If wt Is Nothing Then
                Continue For
            End If

            result.Append(wt.InnerText)
        Next

        Return result.ToString()

    End Function

End Class
