'''<summary>
'''3-32_オプション_すべての書式記号表示を非表示にする
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_32_01

    Inherits Core.AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Both registry flags must be 0, and ShowParaMarks is read first; if it is nonzero, False is
    ''' returned and ShowAllFormatting is never read.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim valParagraph As Integer = WordRegistry(Of Integer).ShowParaMarks.GetValueByRegistry

        If valParagraph <> 0 Then
            Return False
        End If

        Dim valCharacter As Integer = WordRegistry(Of Integer).ShowAllFormatting.GetValueByRegistry

        If valCharacter <> 0 Then
            Return False
        End If

        Return True

    End Function
End Class
