' Checks the work document's text in two ways, both read through GetText and both failing on the
' first mismatch. VerifyInner compares the text with the answer document's text after trimming.
' VerifyRealInner only requires that each phrase in MeanTexts appears somewhere in it.
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 意味のある文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly Property MeanTexts As List(Of String)
        Get
            ' A Static local in an instance property keeps its value per instance, so the list is
            ' built on first access and reused afterwards.
            Static texts As List(Of String)
            If texts Is Nothing Then
                texts = New List(Of String)
                texts.Add("株式会社染谷ビルメンテナンス")
                texts.Add("今後ともよろしくお願い申し上げます")
                texts.Add("お買い上げの明細")
                texts.Add("受注番号")
            End If
            Return texts
        End Get
    End Property

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workText As String = GetText(WorkDocument)
        Dim ansText As String = GetText(AnswerDocument)
        workText = StringUtility.TrimSpaceAndEndNewLine(workText)
        ansText = StringUtility.TrimSpaceAndEndNewLine(ansText)

        ' 回答例の文字列がユーザの回答にも含まれ, 文頭の1字が合っているか.
        ' 空白が入っていない事も含む.
        If Not workText.Contains(ansText) OrElse Not workText.Substring(0, 1).Equals(ansText.Substring(0, 1)) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' 実処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' テキスト取得
        Dim workText As String = GetText(WorkDocument)
        ' 実処理用 意味のある文字列が含まれているか
        For Each txt As String In MeanTexts
            ' The work text is not trimmed here, and the phrases may appear in any order.
            If Not workText.Contains(txt) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
