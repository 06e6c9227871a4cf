' Confirms that a subdocument file was produced and that the subdocument was imported into the
' work document without a section break before it. The subdocument file is opened first. Each
' expected passage must be found as a paragraph in it, and its body may hold only one set of
' section properties. The work document's first subdocument reference is then traced to its
' paragraph, and the paragraph just before that one must carry no section properties.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Friend scope lets other types in this assembly resolve the same subdocument file name.
    ''' </summary>
    Friend Const SubDocFileName As String = "食用編.docx"

    ''' <summary>
    ''' Each passage is looked up on its own, so their order here does not matter, and a single
    ''' missing passage fails the check.
    ''' </summary>
    Private ReadOnly Texts As New List(Of String)(New String() _
            {"の草分けはなんと言っても揚げ物である。下準備は、" _
             , "した生きたエビを焼酎や日本酒、料理酒に浸けて絞める。" _
             , "最後にキッチンペーパーで水気を切ってから、素揚げ、唐揚げなどの揚げ物料理にすると大変美味である。" _
            })

    Protected Overrides Function VerifyInner() As Boolean
        ' 子文書ファイル
        Dim fileInfo As IO.FileInfo = Verifier5_09_01.GetSubDocumentFileInfo(Verifier5_09_01.SubDocFileName)
        Try
            ' FileInfo.Delete does nothing for a missing file, so the cleanup in Finally does no
            ' harm on this early return.
            If fileInfo.Exists = False Then
                Return False
            End If

            ' 検証１
            Using subDoc As New WordprocessingDocument(fileInfo)

                Try
                    ' 子文書が挿入されたかを確認
                    For Each txt As String In Me.Texts
                        Dim currentParagraph As Paragraph = subDoc.GetParagraph(txt, True, True, True)
                        If currentParagraph Is Nothing Then
                            Return False
                        End If

                    Next

                    ' セクション区切り（文書の一部に異なる書式を適用するために段落に挿入される文字）が確認
                    If 1 < subDoc.Body.Descendants(Of SectionProperties).Count Then
                        Return False
                    End If
                Finally
                    ' Close runs on every path out of this block, early returns included, and it
                    ' runs before Using disposes the document.
                    subDoc.Close()
                End Try
            End Using

            ' 検証２
            Dim subDocumentReference As SubDocumentReference = _
                Me.WorkDocument.Body.Descendants(Of SubDocumentReference).FirstOrDefault

            ' インポート元を特定
            Dim paragraph As Paragraph = subDocumentReference.Ancestors(Of Paragraph).FirstOrDefault

            ' セクション区切りがないことを判定
            Dim containSectionProperties As Paragraph = paragraph.PreviousSibling(Of Paragraph)

            If 0 <> containSectionProperties.Descendants(Of SectionProperties).Count Then
                Return False    'セクション区切りが設定されているため、エラー
            End If

            Return True
        Finally
            ' Because this runs in Finally, in Real mode the subdocument file is deleted even
            ' when a check returns early or throws.
            If Me.Mode = TestMode.Real Then
                fileInfo.Delete()
            End If
        End Try
    End Function
End Class
