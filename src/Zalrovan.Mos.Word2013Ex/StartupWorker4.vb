' Sets Word's display state for the current question before work starts, and restores the revision
' display afterwards. InitializeStartup first saves the active window's revision markup and view
' into Shared fields. It then sets markup, view, comment visibility and subdocument expansion
' according to the test mode and question number. RollbackStartup writes back only the two saved
' revision values; comment visibility and subdocument expansion stay as set. The saved values are
' Shared, so a second InitializeStartup before RollbackStartup would replace them with settings
' that were already changed.
Imports Microsoft.Office.Interop
Imports Zalrovan.Mos.Core.Word15
Imports Zalrovan.Mos.Core

''' <summary>
''' StartupWorker4.vb
''' </summary>
''' <remarks></remarks>
Public Class StartupWorker4
    Inherits AbstractWordStartupWorker

#Region "フィールド"
    ' 前工程のリビジョン・マークアップ表示形式保持用
    Private Shared _revisionsMarkup As Word.WdRevisionsMarkup
    ' 前工程のリビジョン・ビュー形式保持用
    Private Shared _revisionsView As Word.WdRevisionsView
#End Region

#Region "オーバーライドメソッド"

    ''' <summary>
    ''' ファイルopen前の処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitializeStartup()

        ' リビジョン・マークアップ表示形式保持
        _revisionsMarkup = Me.RevisionsMarkup

        ' リビジョン・ビュー形式保持
        _revisionsView = Me.RevisionsView

        'リビジョンマーク出現・サブドキュメント状態の設定(本処理の前提条件となる)
        If TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real Then
            ' In real mode the settings are the same for every question: no markup,
            ' Final view.
            Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupNone
            Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal
        Else
            ' In practice mode, question 1 gets no markup, questions 2 and 3 get all markup, and
            ' every other question gets simple markup; the view is Final in each case. For
            ' example, question 5 falls into Case Else and gets simple markup.
            Select Case TestManager.Instance.CurrentTestContent.CurrentQuestion.Number()
                Case 1
                    Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupNone
                    Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal

                Case 2, 3
                    Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupAll
                    Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal

                Case Else
                    Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupSimple
                    Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal
            End Select
        End If

        'アクティブドキュメント取得
        Dim word15Mng As Zalrovan.Mos.Core.Word15Manager = DirectCast(Me.OfficeManager, Zalrovan.Mos.Core.Word15Manager)
        ' The view comes from the active window, while the document is read separately from
        ' ActiveDocument below.
        Dim docView As Word.View = word15Mng.Application.ActiveWindow.View

        If TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real Then
            'コメントをON(手動操作禁止で設定必須)
            docView.ShowComments = True
        Else
            ' In practice mode, comments are shown for questions 1 to 3 and hidden from question 4
            ' on.
            If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number < 4 Then
                'コメントをON(手動操作禁止で設定必須)
                docView.ShowComments = True

            Else
                'コメントをOFF(手動操作禁止で設定必須)
                docView.ShowComments = False
            End If
        End If
        'アクティブドキュメント取得(サブドキュメントが存在するため別途取得が必要。)
        Dim doc As Word.Document = word15Mng.Application.ActiveDocument
        If TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real Then
            'サブドキュメントの展開をOFF(手動操作禁止で設定必須)
            doc.Subdocuments.Expanded = False
        Else
            ' In practice mode, subdocuments stay collapsed for questions 1 to 7 and are expanded
            ' from question 8 on.
            If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number < 8 Then
                'サブドキュメントの展開をOFF(手動操作禁止で設定必須)
                doc.Subdocuments.Expanded = False

            Else
                'サブドキュメントの展開をON(手動操作禁止で設定必須)
                doc.Subdocuments.Expanded = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 作業後処理(Verify後)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RollbackStartup()

        ' リビジョン・ビュー形式復元
        Me.RevisionsView = _revisionsView

        ' リビジョン・マークアップ表示形式復元
        Me.RevisionsMarkup = _revisionsMarkup
    End Sub

#End Region
End Class
