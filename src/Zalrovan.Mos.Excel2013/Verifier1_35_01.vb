' Compares the document Title property of the work file with that of the answer file and fails
' when the work file has no title.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Core

''' <summary>タイトルを設定するVerifier</summary>
Public Class Verifier1_35_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '
        '        =========================================
        ' 正解 : タイトルに設定した文字列を入力する為.
        '        =========================================
        '
        Dim titleText As String = WorkOfficeDocument.Properties.Title
        Dim titleVerify As String = AnswerOfficeDocument.Properties.Title

        '
        '        =========================================
        ' チェック：文字列チェック.
        '        =========================================
        '
        If titleText Is Nothing Then

            Return False
        End If

        ' Both sides are normalised before comparing, so a title typed with the wave dash matches
        ' an answer stored with the full-width tilde, and the reverse.
        If Not titleText.Replace("〜", "～").Equals(titleVerify.Replace("〜", "～")) Then

            Return False
        End If

        Return True
    End Function


End Class
