' Checks the subdocument task in order and returns False at the first failure. A subdocument
' reference must follow a given paragraph, the referenced file must exist and contain exactly two
' section property blocks, and the reference target must name that file. A placeholder paragraph
' must be gone, and in Real mode subdocuments must have been expanded.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>
''' 「総合演習２」の5章の確認処理を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_13_01
  Inherits AbstractWordprocessingDocumentVerifier

  '挿入位置の指定
  Private Const BeforeParagraphText As String = "🍃楽しんで、見守る"

  ' サブドキュメントのファイルパス
  Private Const SubDocFileName As String = "まとめ_bp.docx"
  ' 残ってはいけない文字
  Private Const InvalidText As String = "「ここにまとめの文章が入る」"


  Protected Overrides Function VerifyInner() As Boolean
    ' 挿入位置の指定されている段落を探し、その次にサブドキュメントがあるか
    Dim beforeParagraph = _
        Me.WorkDocument.GetParagraphs(BeforeParagraphText, True, False, True) _
        .LastOrDefault()
    'RecordMarco も含めるため、次の段落を取得する
    Dim afterParagraph = beforeParagraph.NextSibling(Of Wordprocessing.Paragraph)
    ' The reference must be a direct child of the paragraph right after the last paragraph that
    ' matches the search text.
    Dim subDocReference = afterParagraph.Elements(Of Wordprocessing.SubDocumentReference).FirstOrDefault
    If subDocReference Is Nothing Then
      Return False
    End If

    '正しく置き換えたか
    ' 回答のサブドキュメントの参照とターゲットをあわせる

    ' ファイルの参照先を探す
    Dim refPath = FileUtility.ResourceFileInDocument(New FileInfo(SubDocFileName))
    If Not refPath.Exists Then
      Return False
    End If

    ' 参照先のターゲットドキュメントと参照元の整合性をとる(セクションの数を比較する)
    Dim ref As Packaging.ReferenceRelationship

    '参照先ドキュメントを開く
    Using refDoc As New WordprocessingDocument(refPath)

      ' サブドキュメントのセクション数を調べる
      '「セクション１，２」ただしくは「セクション１」となることを想定した処理
      Dim cntSectPr = _
          refDoc.Body.Descendants(Of Wordprocessing.SectionProperties).Count
      ' セクション数が想定値と異なる場合
      If cntSectPr <> 2 Then
        ' Returning from inside the Using block still disposes refDoc.
        Return False
      End If
      refDoc.Close()
    End Using

    ref = Me.WorkDocument.Document.MainDocumentPart _
        .GetReferenceRelationship(subDocReference.Id)

    ' The relationship target is matched by substring, so any Uri whose text contains the file
    ' name passes.
    If Not ref.Uri.ToString.Contains(SubDocFileName) Then
      Return False
    End If

    ' 残ってはいけない文字が存在するか
    If Not Me.WorkDocument.GetParagraph(InvalidText, False, True, True) Is Nothing Then
      Return False
    End If

    'サブドキュメントの展開がされているか
    If Me.Mode = TestMode.Real Then
      ' Expansion is read from the running instance's last status and is checked only in
      ' Real mode.
      If Not Me.WorkOfficeManager.LastStatus.SubdocumentsExpanded Then
        Return False
      End If
    End If

    Return True
  End Function

End Class
