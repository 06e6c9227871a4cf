' Checks that an index entry was marked inside the subdocument file. The subdocument is opened and
' the paragraph holding the target heading text is found. The field-code text of that paragraph's
' runs, joined in order, must then equal the expected XE instruction exactly.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_10_01
    Inherits AbstractWordprocessingDocumentVerifier


    Private Const SubDocFileName As String = "食用編.docx"

    ''' <summary>
    ''' This is compared with ordinal String.Equals, so the leading and trailing spaces and the \y
    ''' reading switch must match character for character.
    ''' </summary>
    Private Const TargetFieldCodeText As String = " XE ""手長エビ料理"" \y ""てながえびりょうり"" "

    Protected Overrides Function VerifyInner() As Boolean
        ' 子文書ファイル
        Dim fileInfo As IO.FileInfo = Verifier5_10_01.GetSubDocumentFileInfo(Verifier5_10_01.SubDocFileName)
        If fileInfo.Exists = False Then
            Return False
        End If

        ' 検証１：子文書を検証
        Using subDoc As New WordprocessingDocument(fileInfo)

            Try
                ' 段落を特定
                Dim targetParagraph As Paragraph = subDoc.GetParagraph("手長エビ料理", True, False, True)
                ' A missing paragraph fails the check before any field code is read.
                If targetParagraph Is Nothing Then
                    Return False    '段落が見つからない場合、エラー
                End If

                ' インデックス・フィールドコードを検証
                If TargetFieldCodeText.Equals(Me.GetFieldCodeText(targetParagraph)) = False Then
                    Return False
                End If
            Finally
                ' Close runs on the early returns and on success alike, before Using disposes the
                ' document.
                subDoc.Close()
            End Try
        End Using

        Return True
    End Function

    ''' <summary>
    ''' 引数で渡された段落オブジェクトに含まれているフィールドコードの情報を結合する
    ''' </summary>
    ''' <param name="paragraph"></param>
    ''' <returns></returns>
    Private Function GetFieldCodeText(ByVal paragraph As Paragraph) As String
        Dim builder As New System.Text.StringBuilder

        For Each run As Run In paragraph.Elements(Of Run)
            If run.GetFirstChild(Of FieldCode) IsNot Nothing Then
                builder.Append(run.GetFirstChild(Of FieldCode).Text)
            End If

        Next

        Return builder.ToString
    End Function
End Class
