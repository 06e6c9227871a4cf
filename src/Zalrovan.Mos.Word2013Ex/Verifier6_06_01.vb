' Compares two styles of the work document, "Normal" and "table of figures", against the
' same-named styles of the answer document. VerifyInner runs the second check only after the first
' succeeds and passes only if both pass. Most settings must equal the answer's, while a few flags
' need only be present.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Not IsValidStyle1() Then
            Return False
        End If

        If Not IsValidStyle2() Then
            Return False
        End If
        Return True
    End Function

    Private Function IsValidStyle1() As Boolean

        Dim workStyle = WorkDocument.GetStyleByName("Normal")

        If workStyle Is Nothing Then
            Return False
        End If
        ' Paragraph and run properties are compared as serialized XML strings, so they must match
        ' the answer exactly, including attribute order; one extra or missing setting fails.
        Dim answerStyle = AnswerDocument.GetStyleByName("Normal")

        ' Only the presence of the primary-style flag is required; its value isn't compared with
        ' the answer.
        If workStyle.PrimaryStyle Is Nothing Then
            Return False
        End If

        ' 段落
        If Not workStyle.StyleParagraphProperties.OuterXml.
            Equals(answerStyle.StyleParagraphProperties.OuterXml) Then
            Return False
        End If

        ' フォントサイズ
        If Not workStyle.StyleRunProperties.OuterXml.
            Equals(answerStyle.StyleRunProperties.OuterXml) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsValidStyle2() As Boolean
        Dim workStyle = WorkDocument.GetStyleByName("table of figures")

        If workStyle Is Nothing Then
            Return False
        End If

        ' Base style, next-paragraph style and UI priority must equal the answer's, but the
        ' unhide-when-used flag below need only exist.
        Dim answerStyle = AnswerDocument.GetStyleByName("table of figures")

        ' ベーススタイル
        If Not IsSameVal_OpenXmlLeafElement(workStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If

        ' 以下のスタイル
        If Not IsSameVal_OpenXmlLeafElement(workStyle.NextParagraphStyle, answerStyle.NextParagraphStyle) Then
            Return False
        End If

        ' 優先度
        If Not IsSameVal_OpenXmlLeafElement(workStyle.UIPriority, answerStyle.UIPriority) Then
            Return False
        End If

        ' 使用時に常に表示
        If workStyle.UnhideWhenUsed Is Nothing Then
            Return False
        End If

        ' 段落
        If Not workStyle.StyleParagraphProperties.OuterXml.
            Equals(answerStyle.StyleParagraphProperties.OuterXml) Then
            Return False
        End If

        ' フォントサイズ
        If Not workStyle.StyleRunProperties.OuterXml.
            Equals(answerStyle.StyleRunProperties.OuterXml) Then
            Return False
        End If

        Return True
    End Function

End Class
