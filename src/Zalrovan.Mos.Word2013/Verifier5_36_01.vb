' Checks the first block-level content control in the body. Its content must hold exactly one
' paragraph with the given heading text and exactly one nested block content control. The nested
' control's content must hold exactly two paragraphs, and the first of these must carry the
' expected bibliography text.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_36_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim sdtBlock As SdtBlock = WorkDocument.Body.Elements(Of SdtBlock).FirstOrDefault
        If IsNothing(sdtBlock) Then
            Return False
        End If
        Dim sdtContentBlock As SdtContentBlock = sdtBlock.SdtContentBlock
        If IsNothing(sdtContentBlock) Then
            Return False
        End If
        ' Exactly one paragraph is allowed directly inside the control; nested controls are
        ' counted separately below.
        If sdtContentBlock.Elements(Of Paragraph).Count() <> 1 Then
            Return False
        End If
        Dim showP As Paragraph = sdtContentBlock.Elements(Of Paragraph).FirstOrDefault
        If showP Is Nothing Then
            Return False
        End If
        If Not "参照文献".Equals(showP.InnerText) Then
            Return False
        End If
        ' 非表示のブロックコンテンツコントロールを検証する
        If sdtContentBlock.Elements(Of SdtBlock).Count() <> 1 Then
            Return False
        End If
        Dim hidenSdt As SdtBlock = sdtContentBlock.Elements(Of SdtBlock).FirstOrDefault
        Dim hidenSdtContent As SdtContentBlock = hidenSdt.SdtContentBlock
        If IsNothing(hidenSdtContent) Then
            Return False
        End If
        If hidenSdtContent.Elements(Of Paragraph).Count() <> 2 Then
            Return False
        End If
        ' Only the first of the two nested paragraphs is compared; the second is counted but not
        ' inspected.
        Dim hidenP As Paragraph = hidenSdtContent.Elements(Of Paragraph).FirstOrDefault


        If IsNothing(hidenP) Then
            Return False
        End If
        ' InnerText joins the field instruction text with its displayed result, so the expected
        ' string starts with the field keyword followed directly by the entry.
        If Not "BIBLIOGRAPHY山田太郎. 猫のふしぎ. ねずみ出版, 2014.".Equals(hidenP.InnerText) Then
            Return False
        End If

        Return True
    End Function
End Class
