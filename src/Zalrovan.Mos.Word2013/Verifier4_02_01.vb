' Checks that paragraph styles were applied. VerifyInner passes when HasParagraphStyle reports
' False for the work document. VerifyRealInner requires that each of the three sentences in
' TargetTextsReal appears in some paragraph that has no paragraph style ID.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

'''<summary>
'''4-02_作業_段落にスタイルを設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier4_02_01

    Inherits Core.AbstractWordprocessingDocumentVerifier

    '正解のテキスト
    Private ReadOnly Property TargetTextsReal As List(Of String)
        Get
            If _TargetTextsReal Is Nothing Then
                _TargetTextsReal = New List(Of String)
                _TargetTextsReal.Add("恒例となりました父母の会主催のバザーを今年も開催いたします。")
                _TargetTextsReal.Add("フードコーナーにて軽食を販売します。")
                _TargetTextsReal.Add("バザーの準備で集まるのは5回ほどです。")
            End If
            Return _TargetTextsReal
        End Get
    End Property
    Private _TargetTextsReal As List(Of String)

    ''' <summary>
    ''' 妥当性検証（メソッドVerifyInner）を、
    ''' MOS本番操作として内容を検証する
    ''' </summary>
    ''' <returns>True：正解, False：誤り</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        Return (Not Me.WorkDocument.HasParagraphStyle())
    End Function


    ''' <summary>
    ''' 妥当性検証（メソッドVerifyRealInner）を、
    ''' MOS本番操作として内容を検証する
    ''' </summary>
    ''' <returns>True：正解, False：誤り</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' If only two of the three sentences have an unstyled paragraph, paraCount ends at 2 and
        ' the result is False.
        Dim paraCount As Integer = 0

        For Each targetText As String In TargetTextsReal

            ' Descendants also reaches paragraphs nested in tables; a styled paragraph is skipped
            ' and the search continues, and Exit For counts each sentence at most once.
            For Each para As Paragraph In Me.WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Paragraph)
                If Not para.InnerText.Contains(targetText) Then
                    Continue For
                End If
                If para.ParagraphProperties IsNot Nothing AndAlso para.ParagraphProperties.ParagraphStyleId IsNot Nothing Then
                    Continue For
                End If
                paraCount += 1
                Exit For
            Next

        Next


        '意味のある段落の数表示のみがないことをテスト
        Return TargetTextsReal.Count = paraCount
    End Function
End Class
