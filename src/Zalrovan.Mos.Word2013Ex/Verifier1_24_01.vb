' Checks the run-level content controls in the work document against the answer document. Their
' counts must match and each must sit in the document's last paragraph. The first control must
' show Control1InnerText, carry a run style named Control1StyleName and have plain-text
' properties. The second must show one of the date placeholder texts and use Control2DateFormat.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>内容コントロールを利用して、ドキュメントの任意のテキストや段落を固定できること。</summary>
''' <remarks>
''' ------| Control1 |-----
''' ------| style="アドバイス" |-----
''' ------| innerText="毎月月末" |-----
''' ------| Control2 |-----
''' ------| lockContentControl="True" showingPlcHdr="True" |-----
''' ------| contentType=date |-----
''' </remarks>
Public Class Verifier1_24_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>styleId="アドバイス"</summary>
    Private Const Control1StyleName As String = "アドバイス"
    ''' <summary>innerText="毎月月末"</summary>
    Friend Const Control1InnerText As String = "毎月月末"
    ''' <summary>Control2: ドキュメントコンテンツコントロールの値 (innerText) (文字列), etc... (字句解析)</summary>
    Private ReadOnly Control2InnerTexts As New List(Of String)(New String() {"ここをクリックして日付を入力してください。", "クリックまたはタップして日付を入力してください。"})
    ''' <summary>dateFormat="ggge年M月"</summary>
    Private Const Control2DateFormat As String = "ggge年M月"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workLastParagraph As Paragraph = Me.WorkDocument.Paragraphs.LastOrDefault().Source
        If workLastParagraph Is Nothing Then Return False
        Dim answerLastParagraph As Paragraph = Me.AnswerDocument.Paragraphs.LastOrDefault().Source

        ' Only SdtRun controls are counted; block-level controls elsewhere in the body are not
        ' part of either count.
        Dim contentControls As IEnumerable(Of SdtRun) = Me.WorkDocument.Document.MainDocumentPart.Document.Descendants(Of SdtRun)()
        Dim answerContentControls As IEnumerable(Of SdtRun) = Me.AnswerDocument.Document.MainDocumentPart.Document.Descendants(Of SdtRun)()
        If Not contentControls.Count() = answerContentControls.Count Then Return False

        For Each cc As SdtRun In contentControls
            ' Ancestors lists the nearest element first, so LastOrDefault is the outermost
            ' enclosing paragraph. It must be the work document's last paragraph.
            If Not workLastParagraph.Equals(cc.Ancestors(Of Paragraph).LastOrDefault()) Then
                Return False
            End If
        Next

        Dim contentControl = contentControls.ElementAtOrDefault(0)
        If Not Control1InnerText.Equals(contentControl.InnerText) Then Return False

        Dim runStyles As IEnumerable(Of RunStyle) = contentControl.Descendants(Of RunStyle)()
        For Each rs As RunStyle In runStyles
            ' A RunStyle holds a style id, so the id is resolved through the styles part and the
            ' style's display name is compared instead.
            Dim styleDefinition As Style = Me.WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of Style)().Where(Function(s) rs.Val IsNot Nothing AndAlso rs.Val.Value.Equals(s.StyleId.Value)).FirstOrDefault()
            If Not Control1StyleName.Equals(styleDefinition.StyleName.Val.Value) Then Return False
        Next

        Dim contentControl2 = contentControls.ElementAtOrDefault(1)
        ' Either placeholder wording is accepted, since Control2InnerTexts holds two variants.
        If Not Control2InnerTexts.Contains(contentControl2.InnerText) Then Return False

        Dim dateValue As SdtContentDate = contentControl2.Descendants(Of SdtContentDate)().FirstOrDefault()

        If dateValue Is Nothing Then Return False
        If Not Control2DateFormat.Equals(dateValue.DateFormat.Val.Value) Then Return False
        ' The style loop passes when there are no run styles at all, so this rejects a first
        ' control with no style applied.
        If runStyles.Count() = 0 Then Return False
        ' The first control's properties must contain a plain-text element.
        If contentControl.SdtProperties.GetFirstChild(Of SdtContentText)() Is Nothing Then Return False

        Return True
    End Function

End Class
