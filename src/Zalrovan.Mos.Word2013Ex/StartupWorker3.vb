' Sets up a form-letter mail merge from the list workbook once the current question reaches 11 or
' higher. Like StartupWorker1, it attaches the data source through InteropDioalogMethod while the
' base class's watcher presses Enter on the table-selection dialog. After that, what happens
' depends on the question. From question 13 it remaps two fields and restricts the records with a
' query on Sheet1. Below 13 it maps a single field instead. RollbackStartup leaves everything as
' set.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Zalrovan.Mos.Core.Word15
Imports Zalrovan.Mos.Core

''' <summary>
''' StartupWorker3.vb
''' </summary>
''' <remarks></remarks>
Public Class StartupWorker3
    Inherits AbstractWordStartupWorker

#Region "フィールド"
    ''' <summary>
    ''' ExcelファイルList
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ListFileName As String = "発送準備リスト_bp.xlsx"

    ''' <summary>
    ''' MailMerge同期ダイアログのキャプション
    ''' </summary>
    ''' <remarks></remarks>
    Private Const InteropDialogCaption As String = "テーブルの選択"
#End Region

#Region "オーバーライドメソッド"

    ''' <summary>
    ''' ファイルopen前の処理(アプリケーション起動直後)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitializeStartup()
        '差込文章登録
        If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number >= 11 Then

            'ファイルの存在を確認
            Dim file As FileInfo = FileUtility.ResourceFileInDocument(New FileInfo(StartupWorker3.ListFileName))
            ' A missing workbook skips all setup, including the ribbon reset.
            If file.Exists = False Then
                Return
            End If

            'アクティブドキュメントを取得
            Dim word15Mng As Zalrovan.Mos.Core.Word15Manager = DirectCast(Me.OfficeManager, Zalrovan.Mos.Core.Word15Manager)
            Dim doc As Word.Document = word15Mng.Application.ActiveDocument
            Dim mailMerge As Word.MailMerge = doc.MailMerge
            ' The document type is fixed before the data source is attached.
            mailMerge.MainDocumentType = Word.WdMailMergeMainDocType.wdFormLetters

            '差込文章を登録(Interop同期ダイアログを表示しないとだめなこと)
            Me.StartInteropDioalogCloseThread(InteropDialogCaption, CloseDialogTypes.SendEnter)

            '差込フィールドを成形1
            If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number >= 13 Then
                ' This runs only after the blocking OpenDataSource has returned, because
                ' DataSource refers to the source attached there.
                doc.MailMerge.DataSource.MappedDataFields(Word.WdMappedDataFields.wdAddress1).DataFieldIndex = 8
                ' The QueryString set next limits the merge to the Sheet1 rows whose column
                ' matches the literal in its WHERE clause.
                doc.MailMerge.DataSource.MappedDataFields(Word.WdMappedDataFields.wdSuffix).DataFieldIndex = 0

                '差込フィールドを成形1
                doc.MailMerge.DataSource.QueryString = "SELECT * FROM `Sheet1$` WHERE `支払い` = '済'"

            Else
                '差込フィールドを成形2
                doc.MailMerge.DataSource.MappedDataFields(Word.WdMappedDataFields.wdFirstName).DataFieldIndex = 6
            End If

            'リボンをホームタブまで戻す
            Me.BackToHomeTab()
        End If

    End Sub

    ''' <summary>
    ''' 作業後処理(Verify後)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RollbackStartup()
    End Sub

    ''' <summary>
    ''' Interop同期ダイアログ表示処理
    ''' ※StartupWorker上でしたいことがうまくいかない場合に利用する。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InteropDioalogMethod()
        'ファイルの存在を確認
        Dim file As FileInfo = FileUtility.ResourceFileInDocument(New FileInfo(StartupWorker3.ListFileName))
        ' Repeats the workbook check for this separate callback; returning early means no dialog
        ' appears and the watcher simply times out.
        If file.Exists = False Then
            Return
        End If

        'アクティブドキュメントを取得
        Dim word15Mng As Zalrovan.Mos.Core.Word15Manager = DirectCast(Me.OfficeManager, Zalrovan.Mos.Core.Word15Manager)
        Dim doc As Word.Document = word15Mng.Application.ActiveDocument
        Dim mailMerge As Word.MailMerge = doc.MailMerge

        'Interop同期ダイアログを表示しないとだめなこと
        mailMerge.OpenDataSource(file.FullName)
    End Sub

#End Region

End Class
