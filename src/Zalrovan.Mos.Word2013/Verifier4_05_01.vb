' Checks a Word document against an answer document for four fixed heading texts. VerifyInner
' looks up the style name attached to each target text in both documents and fails on the first
' mismatch. VerifyInnerMistake reads only the work document. It fails when a paragraph styled with
' the heading 1 style holds text outside the target list. It also fails when any run carries a
' character style whose name fits the Japanese heading pattern.
Imports Zalrovan.Mos.Core.WordprocessingDocument
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4_05_01 フローティングテキストボックス
''' </summary>
Public Class Verifier4_05_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' VerifyInnerMistake compares whole paragraph InnerText against these exact strings, so a
    ''' paragraph with extra spaces or characters counts as outside the list.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As List(Of String) = New List(Of String)({
        "バザー品提供のお願い", "フードコーナー設置について", "有志の方募集", "準備のスケジュール"
        })

    Private Const TargetStyleName As String = "heading 1"

    '        パラグラフスタイルや文字列スタイルの見出しの書式は、日本語により"見出し 1 *"のようにアスタリスクが使われているため、マッチング用の検証文字列必要
    Private Const TargetStyleNameJa As String = "見出し 1*"

    Protected Overrides Function VerifyInner() As Boolean
        For Each text As String In TargetTexts
            ' The same True argument is passed for both documents so the two lookups are made on
            ' equal terms.
            Dim workStyleName As String = WorkDocument.GetStyleName(text, True)
            Dim answerStyleName As String = AnswerDocument.GetStyleName(text, True)

            If Not workStyleName.Equals(answerStyleName) Then
                Return False
            End If
        Next

        ' すべて一致していれば、true
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        ' 見出しスタイルのスタイルを取得
        Dim workStyle As Style = WorkDocument.GetStyleByName(TargetStyleName)

        ' テキストボックス内のテキストのスタイルを、見出し1からヘッダーないに変更する
        ' （↓4_05_01.docxの指定範囲を、カテゴリー：スタイルID　→　スタイル：ヘッダー　に変更する）

        ' 対象テキストのparagraph propertiesの内、paragraph styleがセットされている要素
        Dim paragraphProperties = From p As ParagraphProperties _
                         In WorkDocument.Document.MainDocumentPart.Document.Descendants(Of ParagraphProperties)() _
                         Where p.ParagraphStyleId IsNot Nothing AndAlso p.ParagraphStyleId.Val IsNot Nothing _
                            AndAlso p.ParagraphStyleId.Val.Value = workStyle.StyleId.Value

        ' Each matching ParagraphProperties has the paragraph it formats as its parent. That
        ' paragraph's InnerText joins the text of all its runs, so a heading split over several
        ' runs still matches as one string.
        For Each pp As ParagraphProperties In paragraphProperties

            Dim parent = pp.Parent

            If Not TargetTexts.Contains(parent.InnerText) Then
                Return False
            End If

        Next

        ' 見出し⒈という文字列スタイルを、ヘッダーという名前に変更する
        ' （↓4_05_01.docxの見出し⒈　→　ヘッダーに変更する）

        ' スタイル定義を探し出す
        ' スタイルID候補
        Dim candidates = From s As Style _
                        In WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of Style)() _
           Where s.StyleName.Val.Value Like TargetStyleNameJa

        ' Like with the trailing * matches every style name that starts with the pattern text. A
        ' single run referencing any one of these styles fails the check.
        For Each style As Style In candidates

            Dim charactor = From r As RunProperties In WorkDocument.Document.MainDocumentPart.Document.Descendants(Of RunProperties)() _
                Where r.RunStyle IsNot Nothing AndAlso r.RunStyle.Val IsNot Nothing AndAlso r.RunStyle.Val.Value = style.StyleId.Value

            If charactor.Count() > 0 Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
