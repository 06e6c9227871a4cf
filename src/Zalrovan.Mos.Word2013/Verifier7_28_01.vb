Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' Passes only when the document's final paragraph holds exactly the expected text.
''' </summary>
Public Class Verifier7_28_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Expected text for the final paragraph, compared ordinally with no trimming, so an extra
    ''' space or changed punctuation fails.
    ''' </summary>
    Private Const MeanText As String = "編み糸には天然繊維と化学繊維があります。編み糸の素材によって出来上がりのボリュームや質感が変わります。"

    Protected Overrides Function VerifyInner() As Boolean
        '最終行取得
        Dim lastParagraph As ParagraphWrapper = Me.WorkDocument.Paragraphs.LastOrDefault()
        If (lastParagraph Is Nothing) Then
            '段落がありません
            Return False
        End If

        ' A blank or whitespace-only final paragraph fails here, even if an earlier paragraph
        ' holds the text.
        If String.IsNullOrWhiteSpace(lastParagraph.Text) Then
            '文字列が設定されていません
            Return False
        Else
            '文字列が設定されています
            If MeanText.Equals(lastParagraph.Text) Then
                Return True
            End If
            Return False
        End If
    End Function

End Class
