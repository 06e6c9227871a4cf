' Checks that the three heading texts carry the same paragraph style in the worked document as in
' the answer document. It also checks that the "heading 1" style was applied to nothing else.
' VerifyInner compares the style names text by text. VerifyInnerMistake scans the worked
' document's body for paragraphs and runs that reference the heading style or a style whose name
' begins with its Japanese name. Both methods only read, and they share the TargetTexts list.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象の段落スタイル名
    ''' </summary>
    Const TargetStyleName As String = "heading 1"
    ''' <summary>
    ''' Used with VB Like, where the trailing * matches any rest of the name, so "見出し 1" and any
    ''' longer name beginning with it are both caught.
    ''' </summary>
    Const TargetStyleNameJa As String = "見出し 1*"

    ''' <summary>
    ''' 適用対象テキスト
    ''' </summary>
    Private Shared ReadOnly Property TargetTexts As List(Of String)
        Get
            ' Static local: the list is built on the first read, and the same instance is returned
            ' on every later read.
            Static dv As List(Of String)
            If dv Is Nothing Then
                dv = New List(Of String)
                dv.Add("『渓谷散歩』講座一覧")
                dv.Add("『渓谷散歩』概要")
                dv.Add("『渓谷散歩』お申込み手順")
            End If
            Return dv
        End Get
    End Property

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        For Each t In TargetTexts
            'テキストのスタイル情報を取得
            Dim sn1 As String = MyBase.WorkDocument.GetStyleName(t, False)
            Dim sn2 As String = MyBase.AnswerDocument.GetStyleName(t, False)
            '比較
            If Not sn1.Equals(sn2) Then Return False
        Next
        Return True

    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim targetStyle As Style = MyBase.WorkDocument.GetStyleByName(TargetStyleName)

        ' Paragraph properties store the style id rather than its display name, so the match is on
        ' targetStyle.StyleId, and targetStyle must be found.
        Dim ihps As IEnumerable(Of ParagraphProperties) = _
            MyBase.WorkDocument.Document.MainDocumentPart.Document.Descendants(Of ParagraphProperties).Where(Function(p) p.ParagraphStyleId IsNot Nothing AndAlso p.ParagraphStyleId.Val IsNot Nothing AndAlso p.ParagraphStyleId.Val.Value = targetStyle.StyleId.Value)
        For Each ih In ihps
            Dim pr As OpenXmlElement = ih.Parent '段落スタイル設定している段落
            '段落スタイル設定している段落のテキストは適用対象テキスト？
            If Not TargetTexts.Contains(pr.InnerText) Then
                Return False
            End If
        Next
        '段落スタイル設定していない段落にスタイル項目が展開されていないことのチェック

        Dim stylies As IEnumerable(Of Style) = MyBase.WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of Style)
        Dim efftargetStyles As IEnumerable(Of Style) = stylies.Where(Function(s) s.StyleName.Val.Value Like TargetStyleNameJa)


        For Each effStyle In efftargetStyles
            ' Any body run that uses a matching style id directly as its run style fails the
            ' check; for example, one such run gives a Count of 1 and returns False.
            Dim ihrs As IEnumerable(Of RunProperties) = _
                 MyBase.WorkDocument.Document.MainDocumentPart.Document.Descendants(Of RunProperties).Where(Function(r) r.RunStyle IsNot Nothing AndAlso r.RunStyle.Val IsNot Nothing AndAlso r.RunStyle.Val.Value = effStyle.StyleId.Value)
            If 0 < ihrs.Count Then Return False
        Next
        'http://forums.asp.net/t/1140462.aspx?showing+child+techniques+in+openxml

        Return True

    End Function
End Class
