' Checks a worked Word document against an answer document by comparing their extracted text, and
' separately checks the work text for a fixed expected phrase. VerifyInner compares the first
' character of the two raw texts, trims both through StringUtility, and then requires the work
' text to contain the whole answer text. VerifyRealInner reads only the work document and needs
' every phrase in MeanTexts to appear in it.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IP = DocumentFormat.OpenXml.Drawing.Pictures
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Imports Zalrovan.Mos.Core

''' <summary>
''' 新しい位置に解答の文字列が含まれている
''' </summary>
Public Class Verifier7_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private _MeanTexts As List(Of String)

    ''' <summary>
    ''' Built on first read and cached in the backing field, so later reads return the same list
    ''' instance.
    ''' </summary>
    Private ReadOnly Property MeanTexts As List(Of String)
        Get
            If _MeanTexts Is Nothing Then
                _MeanTexts = New List(Of String)
                _MeanTexts.Add("手編みセーターの作り方")
            End If
            Return _MeanTexts
        End Get
    End Property

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetText1 As String = Me.GetText(WorkDocument)
        Dim targetText2 As String = Me.GetText(AnswerDocument)

        ' 開始テキストの開始文字列が一致しない場合は不正と判断
        If Not targetText1.Substring(0, 1).Equals(targetText2.Substring(0, 1)) Then
            ' Substring(0, 1) needs each text to be at least one character long; this check runs
            ' on the untrimmed text.
            Return False
        End If
        ' Trimming happens only after the first-character test, so leading spaces still count in
        ' that test but not in the containment test below.
        targetText1 = StringUtility.TrimSpaceAndEndNewLine(targetText1)
        targetText2 = StringUtility.TrimSpaceAndEndNewLine(targetText2)

        ' 解答の文字列が包含していない場合、不正
        If Not targetText1.Contains(targetText2) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim targetText As String = Me.GetText(WorkDocument)

        ' 文字列が含まれていなければ不正と判断
        For Each meanText As String In MeanTexts
            ' Every listed phrase must appear somewhere in the work text. The first missing phrase
            ' fails the check, and an empty list would pass.
            If Not targetText.Contains(meanText) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
