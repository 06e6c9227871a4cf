' Passes when the work document carries a comment string equal to the one in the answer document.
Imports Zalrovan.Mos.Core

''' <summary>
''' Section2の検証処理クラス
''' </summary>
Public Class Verifier2_33_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' コメントが設定され, 回答例と同一か
        Dim work As String = WorkDocument.Comment
        Dim answer As String = AnswerDocument.Comment
        ' A null work comment fails here. A non-null one then fails against a null answer, because
        ' String.Equals returns False for Nothing.
        If work Is Nothing Then
            Return False
        End If
        If Not work.Equals(answer) Then
            Return False
        End If
        Return True
    End Function

End Class
