' Checks which of the first three paragraphs had their style cleared. The second paragraph must
' have no paragraph properties at all. The first and third must still have them.
Imports Zalrovan.Mos.Core

''' <summary>
''' タスク5-8-1 検証処理
''' </summary>
Public Class Verifier5_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        ' Indexes 0 to 2 are read directly, so the work document must have at least three
        ' paragraphs.
        For i As Integer = 0 To 2

            Dim paragraph As WordprocessingDocument.ParagraphWrapper = WorkDocument.Paragraphs(i)
            ' Any paragraph properties element on the second paragraph fails, including one that
            ' holds only non-style settings.
            If i = 1 Then
                ' 2行目の段落にはスタイルが解除されていること
                If paragraph.ParagraphProperties IsNot Nothing Then
                    Return False
                End If

            Else
                ' 1行目と3行目の段落にはスタイルが解除されていないこと
                If paragraph.ParagraphProperties Is Nothing Then
                    Return False
                End If

            End If
        Next

        Return True
    End Function

End Class
