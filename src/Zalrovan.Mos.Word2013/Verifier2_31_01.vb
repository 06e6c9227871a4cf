' Checks edits to the body text. VerifyInner compares the work document's trimmed text with the
' answer document's, and VerifyRealInner checks that three expected passages are still present.
' Both read the text through GetText.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
''' <summary>
''' Word2013 2.31.1 テキストボックス内の修正が行われている
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_31_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' 意味を変える前のテキスト
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly Property MeanTexts() As List(Of String)
        Get
            ' A Static local keeps its value between calls on the same instance, so the list of
            ' three passages is built once, on first access.
            Static tStaticMeanTexts As List(Of String) = Nothing

            If tStaticMeanTexts Is Nothing Then

                tStaticMeanTexts = New List(Of String)
                tStaticMeanTexts.Add("の中央渓谷は、だんだんと")
                tStaticMeanTexts.Add("紅葉が色づき始めます。秋の日差しにきらきら輝くモミジやイチョウを楽しみ、秋の風を感じながら渓谷散歩してみませんか？")
                tStaticMeanTexts.Add("お申し込みをお待ちしています。")
            End If
            Return tStaticMeanTexts
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' 判定の主体部分
    ''' </summary>
    ''' <returns>判定結果：True(問題なし) False(問題あり)</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        Dim tStartBodyText = GetText(WorkDocument)
        Dim tEndBodyText = GetText(AnswerDocument)

        tStartBodyText = StringUtility.TrimSpaceAndEndNewLine(tStartBodyText)
        tEndBodyText = StringUtility.TrimSpaceAndEndNewLine(tEndBodyText)

        ' Passes when the answer text appears inside the work text and both begin with the same
        ' character; e.g. answer "秋の渓谷" with work "秋の渓谷へ" passes, while work "春秋の渓谷" fails on the
        ' first character.
        If Not tStartBodyText.Contains(tEndBodyText) OrElse _
            tStartBodyText.Substring(0, 1).Equals(tEndBodyText.Substring(0, 1)) = False Then
            Return False
        End If


        Return True
    End Function
    ''' <summary>
    ''' 実動作での修正確認(コピーをファイルに書き込み修正がされているかチェック)
    ''' </summary>
    ''' <returns>判定結果：True(問題なし) False(問題あり)</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim tStartBodyText = GetText(WorkDocument)

        ' Each of the three passages must appear somewhere in the work text; one missing passage
        ' returns False.
        For Each tMeanText In MeanTexts
            If Not tStartBodyText.Contains(tMeanText) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
