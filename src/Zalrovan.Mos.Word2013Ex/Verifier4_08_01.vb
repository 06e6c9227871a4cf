' Checks paragraphs brought in from a subdocument. Two named paragraphs must have the same
' paragraph style as in the answer document. The paragraphs before and after one of them must have
' no paragraph properties. The subdocument file's heading must use the fixed style ID, and the
' paragraph after it must have no properties.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-8 サブドキュメントから段落を挿入する
''' </summary>
Public Class Verifier4_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const SubDocFileName As String = "ワインと相性のよいチーズ_bp.docm"
    ''' <summary>
    ''' This is a style ID as stored in the ParagraphStyleId attribute, not a display name.
    ''' </summary>
    Private Const SubDocumentParagraphStyleId As String = "2"

    Protected Overrides Function VerifyInner() As Boolean

        '「ワインの色」の段落の段落スタイルが参考資料と同じ
        Dim w = WorkDocument.GetParagraph("ワインの色", False, False, True)
        Dim a = AnswerDocument.GetParagraph("ワインの色", False, False, True)
        If Not IsSameVal_OpenXmlLeafElement(w.ParagraphProperties.ParagraphStyleId, a.ParagraphProperties.ParagraphStyleId) Then
            Return False
        End If

        '前後の段落スタイルは挿入前から変化していない(段落スタイル=標準)
        If w.PreviousSibling(Of Paragraph)().ParagraphProperties IsNot Nothing Then
            Return False
        End If
        If w.NextSibling(Of Paragraph)().ParagraphProperties IsNot Nothing Then
            Return False
        End If

        '「ワインをおいしく飲むために」の段落の段落スタイルが参考資料と同じ
        w = WorkDocument.GetParagraph("ワインをおいしく飲むために", False, False, True)
        a = AnswerDocument.GetParagraph("ワインをおいしく飲むために", False, False, True)
        If Not IsSameVal_OpenXmlLeafElement(w.ParagraphProperties.ParagraphStyleId, a.ParagraphProperties.ParagraphStyleId) Then
            Return False
        End If

        '「ワインと相性のよいチーズ」の段落スタイルは、挿入ファイルの見出しスタイルと同じ
        Dim file = FileUtility.ResourceFileInDocument(New System.IO.FileInfo(SubDocFileName))
        If Not file.Exists Then
            Return False
        End If

        Using workDoc As New WordprocessingDocument(file)
            ' The heading is read from the subdocument file itself rather than from the work
            ' document, so the check covers the source of the inserted content.
            Dim heading = workDoc.GetParagraph("ワインと相性のよいチーズ", True, False, True)
            If heading Is Nothing Then
                '見出しが存在しない
                Return False
            End If

            Dim ht = heading.ParagraphProperties.ParagraphStyleId.Val.Value
            ' The style ID is compared as ordinal text against the constant.
            If Not SubDocumentParagraphStyleId.Equals(ht) Then
                'スタイルが一致しない
                Return False
            End If

            Dim next1 = heading.NextSibling(Of Paragraph)()
            ' The paragraph after the heading must also have no ParagraphProperties.
            If next1.ParagraphProperties IsNot Nothing Then
                '後の段落スタイルが、見出し.後のスタイルではない
                Return False
            End If

            workDoc.Close()
        End Using

        Return True
    End Function

End Class
