' Checks that a subdocument was inserted. The target paragraph must come directly after the
' preceding paragraph and hold a SubDocumentReference. The subdocument file must exist with at
' most one section, and the reference's relationship URI must name that file. In Real mode, Word
' must also report subdocuments as expanded.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-7 サブドキュメントを挿入する
''' </summary>
Public Class Verifier4_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const BeforeParagraphText As String = "ワインをおいしく飲むために"
    Private Const TargetParagraphText As String = "ワインの保存"
    Private Const SubDocFileName As String = "ワインと相性のよいチーズ_bp.docm"

    Protected Overrides Function VerifyInner() As Boolean
        ' LastOrDefault takes the last paragraph with each text, so when a text appears more than
        ' once, only its final occurrence is checked.
        Dim beforeParagraph = WorkDocument.GetParagraphs(BeforeParagraphText, False, False, True).LastOrDefault
        Dim p = WorkDocument.GetParagraphs(TargetParagraphText, False, False, True).LastOrDefault

        '「ワインの保存」の段落が、「ワインをおいしく飲むために」の段落の直後にある
        Dim pos1 = WorkDocument.GetParagraphs().IndexOf(beforeParagraph)
        Dim pos2 = WorkDocument.GetParagraphs().IndexOf(p)
        ' Adjacency is tested by index in the full paragraph list. For example, pos1 = 5 passes
        ' only with pos2 = 6.
        If pos1 <> pos2 - 1 Then
            Return False
        End If

        'SubDocumentReferenceが存在する
        Dim sdr = p.Elements(Of SubDocumentReference)().FirstOrDefault
        If sdr Is Nothing Then
            'SubDocumentReferenceが存在しない
            Return False
        End If

        '挿入ファイルのチェック
        Dim file = FileUtility.ResourceFileInDocument(New System.IO.FileInfo(SubDocFileName))
        If Not file.Exists Then
            Return False
        End If

        ' The subdocument is opened only to inspect it, and the Using block disposes it on every
        ' return path.
        Using workDoc As New WordprocessingDocument(file)
            'サブドキュメントに段区切りと、セクション区切りは含めない
            Dim sectionCount = workDoc.Body.Descendants(Of SectionProperties).Count
            ' The body's own final SectionProperties gives a count of 1. A second one means a
            ' section break came into the subdocument.
            If sectionCount > 1 Then
                Return False
            End If

            workDoc.Close()
        End Using

        'サブドキュメントの参照先が挿入ファイルである
        Dim rr = WorkDocument.Document.MainDocumentPart.GetReferenceRelationship(sdr.Id)
        ' The relationship target is matched by substring, so any path that contains the file name
        ' passes.
        If Not rr.Uri.ToString().Contains(SubDocFileName) Then
            Return False
        End If

        'Realモードの場合
        If Mode = TestMode.Real Then
            'サブドキュメントが表示されていない
            If Not WorkOfficeManager.LastStatus.SubdocumentsExpanded Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
