' Checks a separate document file resolved through FileUtility.ResourceFileInDocument. The file
' must exist, its first table must carry TableCaptionValue as its caption, and that table's first
' row must be marked as a header row. The file is opened inside a Using block, and each failed
' check returns False from within it.
Imports System.IO
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    '差し込む文書ファイル
    Private Const SubDocFileName As String = "ワインと相性のよいチーズ_bp.docm"

    'テーブルキャプションの設定
    Private Const TableCaptionValue As String = "チーズの種類"

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean


        '差し込む文書が存在することを確認
        Dim subDocFile As FileInfo = FileUtility.ResourceFileInDocument(New FileInfo(SubDocFileName))

        If Not subDocFile.Exists Then
            Return False
        End If

        '差し込む文書が有効なドキュメントであることを確認
        Using subDoc As New WordprocessingDocument(subDocFile)

            ' Descendants returns the first table anywhere in the body, including nested ones.
            Dim table As Table = subDoc.Body.Descendants(Of Table)().FirstOrDefault()

            If table Is Nothing Then
                Return False
            End If

            Dim tableProperties As TableProperties = table.Elements(Of TableProperties)().FirstOrDefault()
            If tableProperties Is Nothing Then
                Return False
            End If

            Dim tableCaption As TableCaption = tableProperties.TableCaption
            If tableCaption Is Nothing Then
                Return False
            End If

            ' The caption is compared exactly, without trimming, and a TableCaption without a val
            ' cannot match.
            If Not TableCaptionValue.Equals(tableCaption.Val.Value) Then
                Return False
            End If

            Dim row As TableRow = table.Elements(Of TableRow)().FirstOrDefault()

            ' The first row and its TableRowProperties are dereferenced directly, so the table
            ' needs a row with row properties.
            Dim tableRowProperties As TableRowProperties = row.TableRowProperties

            Dim header As TableHeader = tableRowProperties.Elements(Of TableHeader)().FirstOrDefault

            ' Only the presence of a TableHeader element is checked, not its value.
            If header Is Nothing Then
                Return False
            End If


            'WordprocessingDocumentのcloseを呼び出しておかないと
            '開いているメモリが残ってしまい、一部の環境ではファイルを閉じれなくなる。
            subDoc.Close()
        End Using




        '正常終了
        Return True

    End Function

End Class
