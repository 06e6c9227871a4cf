' Checks that five list paragraphs use the style named by StyleName, and that the paragraph just
' before the first and the one just after the last do not. VerifyInner finds each paragraph by its
' text, resolves its style id to a Style through WorkDocument.GetStyle, and counts the matches.
' Only when all five match are the two neighbouring paragraphs examined.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName As String = "箇条書きの強調"

    ''' <summary>
    ''' The order matters: the first entry's previous paragraph and the last entry's next paragraph
    ''' are the neighbours that get checked.
    ''' </summary>
    Private ReadOnly TargetTexts As New List(Of String)(New String() _
        {"温度が低め（12～15℃前後）で一定している場所" _
         , "湿度が高め（70％前後）の場所" _
         , "日光が当たらない暗い場所" _
         , "寝かせて保存できる場所" _
         , "匂いの強いもののそばにはおかない"})

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' One mismatch leaves count below TargetTexts.Count; for example, 4 of 5 fails at the
        ' comparison after the loop.
        Dim count As Integer = 0
        For Each targetText As String In TargetTexts
            '段落を取得する
            Dim targetParagraph As Paragraph = WorkDocument.GetParagraph(targetText, True, False, True)
            'スタイルの名称を取得する。
            Dim targetParagraphStyle As Style = WorkDocument.GetStyle(targetParagraph.ParagraphProperties.ParagraphStyleId, Nothing)

            If Not StyleName.Equals(targetParagraphStyle.StyleName.Val.Value) Then
                Continue For
            End If

            count += 1
        Next

        If count <> TargetTexts.Count Then
            Return False
        End If

        '指定の段落の前後に段落が存在する場合、それらの段落が指定のスタイルではないか検証する。
        Dim before As Paragraph = WorkDocument.GetParagraph(TargetTexts.First, True, False, True).PreviousSibling(Of Paragraph)()
        ' PreviousSibling and NextSibling of Paragraph skip siblings of other types, and return
        ' Nothing at the start or end of the container, in which case that check is skipped.
        Dim after As Paragraph = WorkDocument.GetParagraph(TargetTexts.Last, True, False, True).NextSibling(Of Paragraph)()

        ' A neighbour without ParagraphProperties has no style id and is accepted.
        If before IsNot Nothing AndAlso before.ParagraphProperties IsNot Nothing Then
            If StyleName.Equals(WorkDocument.GetStyle(before.ParagraphProperties.ParagraphStyleId, Nothing).StyleName.Val.Value) Then
                Return False
            End If
        End If

        If after IsNot Nothing AndAlso after.ParagraphProperties IsNot Nothing Then
            If StyleName.Equals(WorkDocument.GetStyle(after.ParagraphProperties.ParagraphStyleId, Nothing).StyleName.Val.Value) Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
