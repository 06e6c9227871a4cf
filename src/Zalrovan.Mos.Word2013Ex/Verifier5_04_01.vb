' Verifies that a subdocument was inserted. VerifyInner requires that the paragraph found by the
' river search text has no paragraph properties, and that the paragraphs containing 食用編 and 泥抜き
' have the same style ids as in the answer document. VerifyRealInner repeats the first check and
' then branches. If the work body has no 食用編 paragraph, it opens the external file, requires that
' file's 食用編 paragraph to be styled heading 1, and rejects a section break just before the
' subdocument reference.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ④＜食用編＞文書を挿入する
''' </summary>
Public Class Verifier5_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' File name handed to GetSubDocumentFileInfo to locate the linked document.
    ''' </summary>
    Friend Const SubDocFileName As String = "食用編.docx"

    Protected Overrides Function VerifyInner() As Boolean

        '” というソフトで海の近くに流れている川を選択します。手長エビ釣り用の糸を、3つ持っていきます。”段落から、孫文書の食用編へのリンク直前のパラグラフまでに段落書式設定がないこと
        Dim riverParagraph As Wordprocessing.Paragraph = Me.WorkDocument.GetParagraph("手長エビ釣りを始めるのには", True, False, True)

        ' Any ParagraphProperties element fails, even an empty one, because direct paragraph
        ' formatting is detected by presence.
        If riverParagraph.ParagraphProperties IsNot Nothing Then
            Return False
        End If

        '孫文書の食用編のスタイルを比較
        Dim workEatParagraph As Wordprocessing.Paragraph = Me.WorkDocument.GetParagraph("食用編", False, False, True)
        Dim answerEatParagraph As Wordprocessing.Paragraph = Me.AnswerDocument.GetParagraph("食用編", False, False, True)

        ' Both documents must contain a 食用編 paragraph with properties; only its ParagraphStyleId
        ' is compared.
        If Not IsSameVal_OpenXmlLeafElement(workEatParagraph.ParagraphProperties.ParagraphStyleId, answerEatParagraph.ParagraphProperties.ParagraphStyleId) Then
            Return False
        End If

        '”本節では、海で獲れるアクアマンティスとして可食部分である”段落
        Dim workDetoriParagraph As Wordprocessing.Paragraph = Me.WorkDocument.GetParagraph("泥抜き", False, False, True)
        Dim answerDetoriParagraph As Wordprocessing.Paragraph = Me.AnswerDocument.GetParagraph("泥抜き", False, False, True)

        If Not IsSameVal_OpenXmlLeafElement(workDetoriParagraph.ParagraphProperties.ParagraphStyleId, answerDetoriParagraph.ParagraphProperties.ParagraphStyleId) Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        '” というソフトで海の近くに流れている川を選択します。手長エビ釣り用の糸を、3つ持っていきます。”段落から、孫文書の食用編へのリンク直前のパラグラフまでに段落書式設定がないこと

        Dim riverParagraph As Wordprocessing.Paragraph = Me.WorkDocument.GetParagraph("手長エビ釣りを始めるのには", True, False, True)

        If riverParagraph.ParagraphProperties IsNot Nothing Then
            Return False
        End If

        '孫文書の食用編のスタイルを比較
        Dim workEatParagraph As Wordprocessing.Paragraph = Me.WorkDocument.GetParagraph("食用編", False, False, True)
        Dim answerEatParagraph As Wordprocessing.Paragraph = Me.AnswerDocument.GetParagraph("食用編", False, False, True)

        ' With no 食用編 paragraph in the work body, the content is expected in the subdocument, so
        ' the check moves to the external file.
        If workEatParagraph Is Nothing Then
            Dim subFileWord As FileInfo = GetSubDocumentFileInfo(SubDocFileName)
            Dim sub食用編Paragraph As Wordprocessing.Paragraph

            Using docSub食用編 As New Core.WordprocessingDocument(subFileWord)
                Try
                    sub食用編Paragraph = docSub食用編.GetParagraph("食用編", False, False, True)
                    If sub食用編Paragraph Is Nothing Then
                        Return False
                    End If

                    ' The style is matched by name through GetStyleName, against the literal
                    ' "heading 1".
                    If Not "heading 1".Equals(docSub食用編.GetStyleName(sub食用編Paragraph)) Then
                        Return False
                    End If

                Finally
                    ' Close runs in Finally, so the file is closed on the early Return False paths
                    ' as well as on success.
                    docSub食用編.Close()
                End Try
            End Using

            'サブドキュメントの親パラグラフ（以下を含んでいるパラグラフ）の直前にセクション区切りがないこと
            Dim subDocumentRef As Wordprocessing.SubDocumentReference = Me.WorkDocument.Body.Descendants(Of Wordprocessing.SubDocumentReference)().FirstOrDefault
            ' Only the first SubDocumentReference in the body is used; its enclosing paragraph
            ' anchors the section-break test.
            Dim subParent As Wordprocessing.Paragraph = subDocumentRef.Ancestors(Of Wordprocessing.Paragraph).FirstOrDefault
            Dim beforeBaseParagraph As Wordprocessing.Paragraph = subParent.PreviousSibling(Of Wordprocessing.Paragraph)

            ' A SectionProperties anywhere inside the preceding paragraph means a section break
            ' sits right before the subdocument, which fails.
            If beforeBaseParagraph.Descendants(Of Wordprocessing.SectionProperties).Count <> 0 Then
                Return False
            End If
        Else
            ' With inline content, only the style id is compared, as in VerifyInner; the 泥抜き check
            ' is not repeated here.
            If Not IsSameVal_OpenXmlLeafElement(workEatParagraph.ParagraphProperties.ParagraphStyleId, answerEatParagraph.ParagraphProperties.ParagraphStyleId) Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
