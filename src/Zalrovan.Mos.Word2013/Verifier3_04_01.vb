' Checks that the two TargetTexts paragraphs use the same paragraph style in the work and answer
' documents. VerifyInnerMistake also looks for misapplied heading styles in the work document. It
' first requires that every paragraph styled heading 1 has exactly one of TargetTexts as its whole
' text. It then fails if any run uses a character style whose name matches TargetStyleNameJa.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 意味のある文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetStyleName = "heading 1"
    ''' <summary>
    ''' 日本語版のスタイル名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetStyleNameJa = "見出し 1*"

    ''' <summary>
    ''' These are matched as whole paragraph text, so spacing must match exactly: the first entry
    ''' has a space before 123 and the second does not.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As List(Of String) = _
        New List(Of String)(New String() {"請求書 No. 123", "明細書 No.123"})

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 目標段落の段落スタイルが回答例と同一であることの確認
        For Each tText As String In TargetTexts
            ' ユーザ回答の検証,段落スタイルを取得
            Dim wStyName = WorkDocument.GetStyleName(tText, False)
            Dim aStyName = AnswerDocument.GetStyleName(tText, False)
            ' Style names are compared with String.Equals, which is ordinal, so case and spacing
            ' must agree.
            If Not wStyName.Equals(aStyName) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 検証処理かつOpenXml上でミスの可能性を含んだ検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' 目標スタイルが適用された段落プロパティ要素を取得
        Dim tgtSty As Style = WorkDocument.GetStyleByName(TargetStyleName)
        ' Paragraphs are matched by style id rather than by name, so the heading 1 name is first
        ' resolved to its style in the work document.
        Dim tgtPNs As IEnumerable(Of ParagraphProperties) = _
            WorkDocument.Document.MainDocumentPart.Document _
                        .Descendants(Of ParagraphProperties)() _
                        .Where(Function(p)
                                   Return Not p.ParagraphStyleId Is Nothing AndAlso _
                                          Not p.ParagraphStyleId.Val Is Nothing AndAlso _
                                          p.ParagraphStyleId.Val.Value = tgtSty.StyleId.Value
                               End Function)
        ' 目標スタイルの段落が目標の文字列のみか
        For Each pPr As ParagraphProperties In tgtPNs
            Dim prt As OpenXmlElement = pPr.Parent
            ' prt is the paragraph that owns these properties. Any heading 1 paragraph with other
            ' text, such as an extra heading, fails.
            If Not TargetTexts.Contains(prt.InnerText) Then
                Return False
            End If
        Next

        ' 日本語名の見出しスタイルが文字スタイルとして適用されていないか
        Dim tgtSts As IEnumerable(Of Style) = WorkDocument.Document _
                            .MainDocumentPart.StyleDefinitionsPart _
                            .Styles.Elements(Of Style)
        ' VB Like treats * as any run of characters, so both "見出し 1" and "見出し 10" match this
        ' pattern.
        tgtSts = tgtSts.Where(Function(s) s.StyleName.Val.Value Like TargetStyleNameJa)
        For Each tgtSt As Style In tgtSts
            Dim tgtRpr As IEnumerable(Of RunProperties) = _
                WorkDocument.Document.MainDocumentPart.Document _
                            .Descendants(Of RunProperties) _
                            .Where(Function(r)
                                       Return Not r.RunStyle Is Nothing AndAlso _
                                              Not r.RunStyle.Val Is Nothing AndAlso _
                                              r.RunStyle.Val.Value = tgtSt.StyleId.Value
                                   End Function)
            ' A single run referencing a matching style id is enough to fail.
            If 0 < tgtRpr.Count Then
                Return False
            End If
        Next

        Return True
    End Function


End Class
