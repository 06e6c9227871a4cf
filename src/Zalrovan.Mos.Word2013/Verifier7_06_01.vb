' Checks that four known paragraphs use the heading 1 style. The normal check takes each text's
' style name from the working and answer documents and needs them to be equal. The mistake check
' uses the working document alone: every paragraph that directly points to heading 1 must be one
' of the four, and no run may point to any style whose name matches 見出し 1*.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 指定されたスタイルが対象段落に反映されていることを確認する
''' </summary>
''' <remarks>
''' <para>段落</para>
''' ・「準備するもの」　→Heading 1に設定
''' <br>
''' ・「手編みセーターの基本手順」　→Heading 1に設定
''' <br>
''' ・「セーターの編み方」　→Heading 1に設定
''' <br>
''' ・「編み糸の種類」 →Heading 1に設定
''' </remarks>
Public Class Verifier7_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 目的のスタイル
    ''' </summary>
    Private Const TargetStyleName As String = "heading 1"
    ''' <summary>
    ''' 目的のスタイル
    ''' </summary>
    Private Const TargetStyleNameJa As String = "見出し 1*"

    ''' <summary>
    ''' 見出しスタイルを指定すべき"段落"のリスト。
    ''' </summary>
    Private Shared ReadOnly TargetTexts As New List(Of String) From {"準備するもの", "手編みセーターの基本手順", "セーターの編み方", "編み糸の種類"}

    Protected Overrides Function VerifyInner() As Boolean

        For Each targetText As String In TargetTexts

            ' ★指定した段落（名称変更特質）
            Dim styleNameWork As String = WorkDocument.GetStyleName(targetText, False)
            Dim styleNameAns As String = AnswerDocument.GetStyleName(targetText, False)
            ' String.Equals is exact and case-sensitive, so the working style name must match the
            ' answer's character for character.
            If Not styleNameWork.Equals(styleNameAns) Then Return False

        Next

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        '----------------------------------------------------------------
        ' 誤りモードは、段落設定が 1～4 のいずれかのタイトルに
        ' **見られない**ことが確認できればよい
        '----------------------------------------------------------------

        ' ★ターゲットのスタイルを取得する
        Dim targetStyle As OxW.Style = WorkDocument.GetStyleByName(TargetStyleName)

        ' ★段落の設定が、目的のスタイルになっていること
        Dim usesTargetStyle = Function(p As OxW.ParagraphProperties)
                             ' ★直接、または間接に "目的のスタイル*" が設定されていること
                             Return p.ParagraphStyleId IsNot Nothing AndAlso _
                                    p.ParagraphStyleId.Val IsNot Nothing AndAlso _
                                    p.ParagraphStyleId.Val.Value = targetStyle.StyleId.Value
                         End Function
        ' Only a direct pStyle reference whose value equals heading 1's style id counts; a
        ' paragraph that gets the style any other way is not matched here.
        Dim targetStyledProps = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of OxW.ParagraphProperties)().Where(usesTargetStyle)
        ' ターゲットの段落プロパティ要素（もしくは、その子要素）より、スタイル文字列を取得する
        ' 取得したスタイル文字列がターゲットのテキスト に含まれていること
        For Each styledProps As OxW.ParagraphProperties In targetStyledProps
            ' The parent of these paragraph properties is their paragraph; its full text must
            ' equal one of the four texts exactly, so heading 1 on any other paragraph fails.
            Dim targetParagraph = styledProps.Parent
            ' ★段落のスタイルが 4つのユースケースで指定されたうちのいずれでもない
            If Not TargetTexts.Contains(targetParagraph.InnerText) Then
                Return False
            End If
        Next


        ' ★leadingなし ( "目的のスタイル*" ) のスタイル要素 ("<w:name w:val="見出し 1*"/>") が存在しない
        Dim titleStyles = WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of OxW.Style)().Where(Function(style As OxW.Style) style.StyleName.Val.Value Like TargetStyleNameJa)
        ' ★タイトルスタイルのランタイム要素がない
        For Each titleStyle As OxW.Style In titleStyles
            ' ★タイトルスタイル要素を含む ランタイム要素の集合を取得する
            Dim usesTitleStyle = Function(r As OxW.RunProperties)
                                    ' ★run prop要素の階層より直接指定されている
                                    '   <w:RPr><w:rStyle w:val="Strong"/></w:RPr>
                                    Return r.RunStyle IsNot Nothing AndAlso r.RunStyle.Val IsNot Nothing AndAlso r.RunStyle.Val.Value = titleStyle.StyleId.Value
                                End Function
            ' For each style found by the 見出し 1* pattern, which Like matches for any name starting
            ' with 見出し 1, a run whose rStyle holds that style's id fails the check; only the main
            ' document part is scanned, not headers or footers.
            Dim titleStyledRunProps = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of OxW.RunProperties)().Where(usesTitleStyle)
            If 0 < titleStyledRunProps.Count Then
                Return False
            End If
        Next


        Return True

    End Function

End Class
