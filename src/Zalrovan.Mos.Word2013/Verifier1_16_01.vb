' Checks that the document contains no tables and that a fixed list of texts appears as
' consecutive paragraphs. VerifyInner uses the practice list, which begins with two header texts,
' and VerifyRealInner uses a shorter list without them. Both call Verify, which scans the
' paragraphs in order, matching each list entry exactly against a paragraph's InnerText.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private ReadOnly Property TargetTexts_Practice As New List(Of String) From {"栄養素",
                                          "特長",
                                          "脂溶性ビタミン",
                                          "ビタミンAは皮膚や粘膜を強くします。ビタミンEは坑酸化作用と血行の流れをよくします。",
                                          "水溶性ビタミン",
                                          "ビタミンB6は毛髪や皮膚、歯の健康を保ち、成長を促す効果があります。ビタミンCはコラーゲンの生成を促す美肌効果や感染症を予防する効果があります。",
                                          "ミネラル",
                                          "カリウムは体内の余分な塩分の排泄を促し、高血圧を予防する効果があります。カルシウムは歯や骨を構成する要素です。心臓や脳、血液の働きを正常に保つための役割もあります。",
                                          "食物繊維",
                                          "ペクチンは便通を整え、コレステロールや糖質の吸収を遅らせます。"}

    Private ReadOnly Property TargetTexts_Real As New List(Of String) From {
                                          "脂溶性ビタミン",
                                          "ビタミンAは皮膚や粘膜を強くします。ビタミンEは坑酸化作用と血行の流れをよくします。",
                                          "水溶性ビタミン",
                                          "ビタミンB6は毛髪や皮膚、歯の健康を保ち、成長を促す効果があります。ビタミンCはコラーゲンの生成を促す美肌効果や感染症を予防する効果があります。",
                                          "ミネラル",
                                          "カリウムは体内の余分な塩分の排泄を促し、高血圧を予防する効果があります。カルシウムは歯や骨を構成する要素です。心臓や脳、血液の働きを正常に保つための役割もあります。",
                                          "食物繊維",
                                          "ペクチンは便通を整え、コレステロールや糖質の吸収を遅らせます。"}

    Protected Overrides Function VerifyInner() As Boolean
        Return Verify(TargetTexts_Practice)
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Return Verify(TargetTexts_Real)
    End Function

    Private Function Verify(targetTexts As List(Of String)) As Boolean
        Dim tables = WorkDocument.GetTables()
        ' Any table at all fails at once, before any paragraph is read.
        If tables IsNot Nothing AndAlso tables.Count > 0 Then Return False

        Dim paragraphs = WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim isRunning As Boolean = False
        For Each para As Wordprocessing.Paragraph In paragraphs
            ' Each match advances index, and a mismatch after a partial match resets it to 0
            ' without re-testing the current paragraph. For list A, B and paragraphs A, A, B: the
            ' first A gives index 1, the second A fails against B and resets, then B fails against
            ' A, so the result is False.
            If targetTexts(index).Equals(para.InnerText) Then
                index += 1
                isRunning = True
            ElseIf isRunning Then
                index = 0
                isRunning = False
            End If

            ' Returning as soon as index reaches the count also keeps targetTexts(index) from
            ' reading past the list's last entry.
            If index = targetTexts.Count Then Return True
        Next
        Return False
    End Function
End Class
