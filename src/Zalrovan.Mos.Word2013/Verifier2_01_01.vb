' VerifyInner trims spaces and trailing newlines from both texts, then requires the work text to
' contain the answer text and both to start with the same character. VerifyRealInner requires the
' work text to contain each of three fixed phrases. MeanTexts builds its list on first access and
' reuses it afterwards.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_01_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private ReadOnly Property MeanTexts() As List(Of String)
		Get
			If _mTexts Is Nothing Then

				_mTexts = New List(Of String)
				_mTexts.Add("おかげさまで大変ご好評を頂き")
				_mTexts.Add("『渓谷散歩』講座一覧")
				_mTexts.Add("お申込みの際に受講時の持ち物をご確認ください。")

			End If
			Return _mTexts
		End Get
	End Property
	Private _mTexts As List(Of String)

	Protected Overrides Function VerifyInner() As Boolean

		Dim work As String = MyBase.GetText(Me.WorkDocument)
		Dim answer As String = MyBase.GetText(Me.AnswerDocument)

		' 末尾の改行、スペース系文字(' ', '　')の削除
		work = StringUtility.TrimSpaceAndEndNewLine(work)
		answer = StringUtility.TrimSpaceAndEndNewLine(answer)

		' Substring(0, 1) needs at least one character after trimming. For example, work "Xabc"
		' with answer "abc" passes the containment test but fails the first-character test.
		If Not work.Contains(answer) OrElse
			Not work.Substring(0, 1).Equals(answer.Substring(0, 1)) Then
			Return False
		End If
		Return True

	End Function


	Protected Overrides Function VerifyRealInner() As Boolean

		Dim work As String = MyBase.GetText(Me.WorkDocument)

		' Every phrase must appear somewhere in the untrimmed work text; one miss fails.
		For Each text As String In Me.MeanTexts
			If Not work.Contains(text) Then
				Return False
			End If
		Next

		Return True

	End Function

End Class
