' Compares document properties of the working file with the answer file. The normal check needs a
' non-null working title equal to the answer title, and the mistake check passes only while the
' working comment and subtitle are empty or whitespace.
Imports Zalrovan.Mos.[Core]
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 文書のプロパティ設定を確認する
''' </summary>
Public Class Verifier6_31_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim titleWork As String = WorkDocument.Title
        Dim titleAns As String = AnswerDocument.Title
        ' Equals is ordinal and case-sensitive, and a null answer title makes it return False.
        If titleWork Is Nothing OrElse Not titleWork.Equals(titleAns) Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim commentWork As String = WorkDocument.Comment
        If Not String.IsNullOrWhiteSpace(commentWork) Then
            Return False
        End If

        Dim subTitleWork As String = WorkDocument.SubTitle
        If Not String.IsNullOrWhiteSpace(subTitleWork) Then
            Return False
        End If

        Return True

    End Function

End Class
