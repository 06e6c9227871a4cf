' Checks that the paragraph whose whole text is the target term carries the expected XE index
' field. Every text element in the body is visited and its paragraph is found. For a paragraph
' whose text equals the term, all field codes inside it are joined and compared with the constant,
' with spaces removed from both.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "釣り餌"

    ''' <summary>
    ''' Spaces are stripped from both sides before comparing, so this constant becomes
    ''' XE"釣り餌"\y"つりえさ" and differences only in spacing do not matter.
    ''' </summary>
    Private Const TargetFieldCode As String = "XE""釣り餌"" \y ""つりえさ"""

    Protected Overrides Function VerifyInner() As Boolean
        ' A paragraph with several text elements is checked once per element. If no paragraph
        ' holds exactly the term, nothing is compared and the result is True.
        For Each textElement As Text In Me.WorkDocument.Body.Descendants(Of Text)
            Dim paragraph As Paragraph = textElement.Ancestors(Of Paragraph).FirstOrDefault
            If paragraph Is Nothing Then
                Continue For
            End If

            If Not TargetText.Equals(Me.GetText(paragraph)) Then
                Continue For
            End If

            ' インデックス・フィールドコードが正しく挿入されているか
            If Not TargetFieldCode.Replace(" ", String.Empty).Equals(Me.GetInsetText(paragraph).Replace(" ", String.Empty)) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' 渡された段落に含まれているインデックスを検索し、挿入されているテキストを結合する
    ''' </summary>
    ''' <param name="paragraph">対象段落</param>
    ''' <returns>結合した文字列</returns>
    Private Function GetInsetText(ByVal paragraph As Paragraph) As String
        Dim rtn As New System.Text.StringBuilder

        For Each fieldCode As FieldCode In paragraph.Descendants(Of FieldCode)
            rtn.Append(fieldCode.InnerText)
        Next

        Return rtn.ToString
    End Function

End Class
