' Verifies text replacement in two ways. VerifyInner compares the work document's extracted text
' against the answer document's text. VerifyRealInner only requires each of the three expected
' sentences in MeanTexts to appear somewhere in the work text. In both, extra text around the
' expected content is allowed.
Imports Zalrovan.Mos.Core

'''<summary>
'''4-01_作業_文書内のテキストを置換する
'''</summary>
'''<remarks></remarks>
Public Class Verifier4_01_01

    Inherits Core.AbstractWordprocessingDocumentVerifier

    '正解のテキスト
    Private ReadOnly Property MeanTexts As List(Of String)
        Get
            ' Built on first access and cached in _MeanTexts for later calls.
            If _MeanTexts Is Nothing Then
                _MeanTexts = New List(Of String)
                _MeanTexts.Add("恒例となりました父母の会主催のバザーを今年も開催いたします。")
                _MeanTexts.Add("フードコーナーにて軽食を販売します。")
                _MeanTexts.Add("バザーの準備で集まるのは5回ほどです。")
            End If
            Return _MeanTexts
        End Get
    End Property
    Private _MeanTexts As List(Of String)

    ''' <summary>
    ''' 妥当性検証（メソッドVerifyInner）を、
    ''' MOS本番操作として内容を検証する
    ''' </summary>
    ''' <returns>True：正解, False：誤り</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim docText As String = Me.GetText(WorkDocument)
        Dim answerText As String = Me.GetText(AnswerDocument)

        ' The first characters are compared before trimming, so leading whitespace counts at this
        ' step.
        If Not docText.Substring(0, 1).Equals(answerText.Substring(0, 1)) Then
            Return False
        End If

        docText = StringUtility.TrimSpaceAndEndNewLine(docText)
        answerText = StringUtility.TrimSpaceAndEndNewLine(answerText)

        ' 回答文書に指定文字列が含まれているかを検証
        If Not docText.Contains(answerText) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 妥当性検証（メソッドVerifyRealInner）を、
    ''' MOS本番操作として内容を検証する
    ''' </summary>
    ''' <returns>True：正解, False：誤り</returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        Dim docText As String = Me.GetText(Me.WorkDocument)

        For Each mean As String In MeanTexts

            ' 回答文書に指定文字列が含まれているかを検証
            If Not docText.Contains(mean) Then
                Return False
            End If
        Next


        Return True
    End Function


End Class
