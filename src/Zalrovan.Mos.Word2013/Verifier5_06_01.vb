' Checks that only the first paragraph uses the title paragraph style. The reference style name
' comes from the answer document's paragraph that contains the title text. Every work paragraph is
' then walked. The first must carry that style. Any later paragraph fails if it, or any of its
' runs, carries the title style or its linked character style.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>
''' タスク5-6-1 検証処理
''' </summary>
Public Class Verifier5_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>検索文字列：表題</summary>
    Private Const TargetText As String = "猫の生態について"
    ''' <summary>表題の文字スタイル</summary>
    Private Const SubStyleName As String = "表題 (文字)"

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean

        ''' -----------------------------------------------------------
        ''' 段落（W,N）段落スタイル「表題」が設定されていること
        ''' -----------------------------------------------------------
        Dim workTitleP As Wordprocessing.Paragraph = WorkDocument.GetParagraph(TargetText, False, True, True)
        ' A work document without the title text is wrong before any style is compared.
        If workTitleP Is Nothing Then
            '対象の段落が見つからない場合、誤答だと見なす
            Return False
        End If
        Dim ansTitleP As Wordprocessing.Paragraph = AnswerDocument.GetParagraph(TargetText, False, True, True)
        ' This answer style name is the reference for every comparison below; the work paragraph's
        ' own style is not used as the reference.
        Dim ansTitleStyleName As String = AnswerDocument.GetStyleName(ansTitleP)


        ''' ------------------------------------------------------
        ''' 1行目以外の段落スタイルが「表題」となってないか
        ''' ------------------------------------------------------
        For Each workP As Wordprocessing.Paragraph In WorkDocument.GetParagraphs
            Dim workStyleName As String = WorkDocument.GetStyleName(workP)

            ' The first paragraph is picked by position, not by text, so the title must remain the
            ' document's first paragraph.
            If WorkDocument.GetParagraphs.IndexOf(workP) = 0 Then
                ' １行目の段落である場合
                If ansTitleStyleName.Equals(workStyleName) = False Then
                    Return False
                End If

            Else
                ' １行目以外の段落の場合
                If ansTitleStyleName.Equals(workStyleName) Then
                    Return False
                End If

                ' 段落内の文字列に「表題」のスタイルが設定されていないか
                For Each workR As Wordprocessing.Run In workP.Elements(Of Wordprocessing.Run)()
                    ' Runs are checked only in paragraphs after the first, so character styling
                    ' inside the title paragraph itself is allowed.
                    Dim runStyleName As String = WorkDocument.GetStyleName(workR)
                    If ansTitleStyleName.Equals(runStyleName) Then Return False
                    ' The linked character style name is checked as a fixed string, in addition to
                    ' the paragraph style name.
                    If SubStyleName.Equals(runStyleName) Then Return False

                Next

            End If
        Next

        ' 以上を通過すれば、正答と見なす
        Return True
    End Function

End Class
