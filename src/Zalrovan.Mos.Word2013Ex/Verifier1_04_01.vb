' Checks a character-level named style. Its type, font size, color, emphasis mark and character
' spacing must match the answer document's style. The check then calls IsUsedStyle. In practice
' mode it passes Nothing. Otherwise it passes the paragraph right after a heading found by its
' text, plus every paragraph that directly holds a content-control run whose whole text equals a
' fixed phrase. Any mismatch, or a True result from IsUsedStyle, makes VerifyInner return False.
Imports System
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Linq

Public Class Verifier1_04_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 対象スタイル名
    ''' </summary>
    Private Const StyleName As String = "アドバイス"

    ''' <summary>
    ''' 確認処理固有の動作
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        '採点対象のスタイル情報
        Dim targetStyle = MyBase.WorkDocument.GetStyleByName(StyleName)
        Dim answerStyle = MyBase.AnswerDocument.GetStyleByName(StyleName)

        '種類が一致するか確認する
        If Not MyBase.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of StyleValues))(targetStyle.Type, answerStyle.Type) Then
            Return False
        End If


        '文字書式(フォント、サイズ、色、下線)が一致するか確認する
        Dim targetRunProperties = targetStyle.StyleRunProperties
        Dim answerRunProperties = answerStyle.StyleRunProperties

        If Not MyBase.IsSameVal_OpenXmlLeafElement(Of FontSize)(targetRunProperties.FontSize, answerRunProperties.FontSize) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlLeafElement(Of Color)(targetRunProperties.Color, answerRunProperties.Color) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlLeafElement(Of Emphasis)(targetRunProperties.Emphasis, answerRunProperties.Emphasis) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlLeafElement(Of Spacing)(targetRunProperties.Spacing, answerRunProperties.Spacing) Then
            Return False
        End If


        '次のスタイルを確認する
        If Mode = TestMode.Practice Then
            If MyBase.IsUsedStyle(WorkDocument, targetStyle, Nothing) Then
                Return False
            End If
        Else
            Dim targetParagraphs As New List(Of Paragraph)
            Dim targetSdtBlocks As New List(Of SdtContentBlock)

            '今月のワンポイントアドバイスの段落
            Dim header = WorkDocument.GetParagraph("今月のワンポイントアドバイス", False, True, True)

            ' Only the single paragraph right after the heading is taken here, and the
            ' content-control search below adds the rest of the list.
            Dim cp = WorkDocument.GetParagraphs()(WorkDocument.GetParagraphs().IndexOf(header) + 1)
            If cp IsNot Nothing Then
                targetParagraphs.Add(cp)
            End If

            '毎月月末の段落
            For Each sdt In WorkDocument.Body.Descendants(Of SdtRun)().Where(
                Function(sdtr) "毎月月末".Equals(sdtr.InnerText))

                ' A content-control run nested in another element, such as a hyperlink, has a
                ' parent that is not a paragraph and is skipped. Only controls placed directly in
                ' a paragraph add to the list.
                If TypeOf sdt.Parent Is Paragraph Then
                    Dim p As Paragraph = DirectCast(sdt.Parent, Paragraph)
                    If p IsNot Nothing Then
                        targetParagraphs.Add(p)
                    End If
                End If

            Next

            If MyBase.IsUsedStyle(WorkDocument, targetStyle, targetParagraphs) Then
                Return False
            End If

        End If


        Return True

    End Function

End Class
