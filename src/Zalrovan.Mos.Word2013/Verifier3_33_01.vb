' Passes when the work document's Title and Keywords are both present and equal to the answer
' document's, compared ordinally and case-sensitively; a missing work title or keywords value
' returns False even if the answer's is also missing.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

'''<summary>
'''3-33_ドキュメントのプロパティを設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_33_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim title As String = Me.WorkDocument.Title
        Dim aTitle As String = Me.AnswerDocument.Title
        If title Is Nothing Then
            Return False
        ElseIf Not title.Equals(aTitle) Then
            Return False
        End If

        If Me.WorkDocument.Keywords Is Nothing Then
            Return False
        End If

        Return Me.WorkDocument.Keywords.Equals(Me.AnswerDocument.Keywords)


    End Function
End Class
