' Checks that each paragraph whose whole text is the target word carries an index-entry field code
' equal to TargetFieldCode once spaces are ignored. VerifyInner walks every Text element, moves up
' to its paragraph, and for matching paragraphs joins all FieldCode text through GetInsetText
' before comparing.
Imports System.Text
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "白ワイン"
    Private Const TargetFieldCode As String = "XE""白ワイン"" \y ""しろわいん"""

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean

        'すべてのテキスト要素を反復処理する
        For Each t As Text In WorkDocument.Body.Descendants(Of Text)()
            '対象テキスト要素が属する段落を取得します。
            Dim parentParagraph As Paragraph = t.Ancestors(Of Paragraph)().FirstOrDefault()

            If parentParagraph Is Nothing Then
                Continue For
            End If

            ' A paragraph with several Text elements is visited once per element and gives the
            ' same answer each time. If no paragraph matches, the method returns True.
            If Not TargetText.Equals(Me.GetText(parentParagraph)) Then
                Continue For
            End If

            '該当の段落に含まれるinsetテキストをすべて取得します。
            Dim insertText As String = GetInsetText(parentParagraph)

            ' Removing all spaces makes, for example, ' XE "白ワイン" \y "しろわいん" ' equal to the
            ' constant, even when the code is split across runs.
            If Not TargetFieldCode.Replace(" ", String.Empty).Equals(insertText.Replace(" ", String.Empty)) Then
                Return False
            End If

        Next

        Return True
    End Function

    Private Function GetInsetText(ByVal paragraph As Paragraph) As String
        Dim sb As New StringBuilder()

        ' Codes from every field in the paragraph are appended in document order, so a second
        ' field adds its text to the comparison.
        For Each fc As FieldCode In paragraph.Descendants(Of FieldCode)()
            sb.Append(fc.InnerText)
        Next

        Return sb.ToString()

    End Function

End Class
