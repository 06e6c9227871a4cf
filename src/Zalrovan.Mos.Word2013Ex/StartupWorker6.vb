' Saves the active window's revision markup and view into Shared fields. It then sets the revision
' display and subdocument expansion for the current question, and RollbackStartup restores only
' the two saved revision values. Real mode uses no markup with the Final view and collapsed
' subdocuments. Practice mode varies both settings by question number. A second InitializeStartup
' before RollbackStartup would overwrite the saved values.
Imports Microsoft.Office.Interop
Imports Zalrovan.Mos.Core.Word15
Imports Zalrovan.Mos.Core

''' <summary>
''' StartupWorker6.vb
''' </summary>
''' <remarks></remarks>
Public Class StartupWorker6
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
            ' In real mode every question gets no markup and Final view.
            Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupNone
            Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal
        Else
            ' In practice mode, question 1 gets no markup, questions 2 to 4 get all markup, and
            ' question 5 onward gets no markup again; the view is Final in every branch.
            If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number = 1 Then
                Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupNone
                Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal

            ElseIf TestManager.Instance.CurrentTestContent.CurrentQuestion.Number < 5 Then
                Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupAll
                Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal

            Else
                ' Questions of 5 and above return to the same settings as question 1.
                Me.RevisionsMarkup = Word.WdRevisionsMarkup.wdRevisionsMarkupNone
                Me.RevisionsView = Word.WdRevisionsView.wdRevisionsViewFinal
            End If
        End If

        'アクティブドキュメントを取得
        Dim word15Mng As Zalrovan.Mos.Core.Word15Manager = DirectCast(Me.OfficeManager, Zalrovan.Mos.Core.Word15Manager)
        ' Subdocument expansion is set on the document itself, not on the window's view.
        Dim doc As Word.Document = word15Mng.Application.ActiveDocument
        '設定必須
        'サブドキュメントの状態を指定
        If TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real Then
            'サブドキュメントの展開をOFF
            doc.Subdocuments.Expanded = False
        Else
            ' In practice mode, subdocuments stay collapsed through question 13 and are expanded
            ' from question 14 on.
            If TestManager.Instance.CurrentTestContent.CurrentQuestion.Number < 14 Then
                'サブドキュメントの展開をOFF
                doc.Subdocuments.Expanded = False

            Else
                'サブドキュメントの展開をON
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
