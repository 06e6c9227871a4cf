' Checks a replace-all edit: no paragraph may still contain "領域", and at least one must contain
' "エリア". Only paragraphs that are direct children of the body are searched, so text inside tables
' and other containers is not examined.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>
''' タスク5-5-1 検証処理
''' </summary>
Public Class Verifier5_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean

        ''' -----------------------------------------------------------
        ''' 「領域」を含む段落が残っていないか
        ''' -----------------------------------------------------------
        Dim matchCount As Integer = (From p As Wordprocessing.Paragraph _
                                         In WorkDocument.Body.Elements(Of Wordprocessing.Paragraph)()
                                     Where p.InnerText.Contains("領域")).Count
        ' One leftover occurrence is enough to fail, so a partial replacement is rejected.
        If 0 < matchCount Then
            Return False
        End If
        ''' ---------------------------------------------------------------------------------------
        ''' "エリア" という文言を含む段落が存在することを確認する。
        ''' ---------------------------------------------------------------------------------------
        matchCount = (From p As Wordprocessing.Paragraph _
                                         In WorkDocument.Body.Elements(Of Wordprocessing.Paragraph)()
                                     Where p.InnerText.Contains("エリア")).Count
        ' Zero paragraphs with the new word means the replacement was not made, even if the old
        ' word is gone.
        If matchCount <= 0 Then
            Return False
        End If
        Return True
    End Function

End Class
