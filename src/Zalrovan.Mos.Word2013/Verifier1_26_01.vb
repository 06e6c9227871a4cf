' Checks that the word held in TargetText was italicised, and recognises likely wrong formatting
' applied to it. Both checks first gather every run whose text contains the word. Each such run
' must hold exactly that word and have run properties. VerifyInner then requires italic on each
' run, while VerifyInnerMistake rejects bold, colour or a font size other than 11 points.
' IsNeedMistakeCheckAtReal is always True here.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' ・「リコピン」の文字列を選択。
''' ・ホームリボンのフォントグループの「斜体」ボタンを押し下げる。
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_26_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>検索するテキスト</summary>
	Private Const TargetText As String = "リコピン"

	''' <summary>不正解の配置を検証し、その前提をMistakeCheckAtRealに設定します。</summary>
	Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>完成図の書式を確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' A run holding the word plus other text, for example the word followed by a particle,
		' fails, so the word must stand in its own run.
		Dim runs = WorkDocument.Body.Descendants(Of Run).Where(Function(rn As Run) rn.InnerText.Contains(TargetText))
		Dim ret As Boolean
		If runs Is Nothing OrElse runs.Count = 0 Then
			' テキストが見つからない場合
			ret = False
		Else
			For Each rn In runs
				If Not TargetText.Equals(rn.InnerText) Then
					Return False
				End If
				Dim prop = rn.RunProperties
				If prop Is Nothing Then
					Return False
				End If
				' テキストが[TargetText]の場合、斜体になっている
				If prop.Italic Is Nothing Then
					Return False
				End If
			Next
			ret = True
		End If

		' 斜体チェック
		Return ret
	End Function

	''' <summary>
	''' ・斜体の指定方法として連想されそうな太字既定に対する知識が試されている問題です。
	''' #cr#
	''' ●不正なアクション#
	''' ・対象の文字列を表す（アンカー）を選択しリボンの「太字」を選択する。
	''' ・対象の文字列を表す（アンカー）を選択しリボンの「フォント赤色」を選択する。
	''' ・対象の文字列を表す（アンカー）を選択しリボンの「フォント拡大」を選択する。
	''' #cr#
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function VerifyInnerMistake() As Boolean
		' The gating matches VerifyInner: no matching run gives False, and a run with extra text
		' or without properties fails.
		Dim runs = WorkDocument.Body.Descendants(Of Run).Where(Function(rn As Run) rn.InnerText.Contains(TargetText))
		Dim ret As Boolean
		If runs Is Nothing OrElse runs.Count = 0 Then
			' テキストが見つからない場合
			ret = False
		Else
			For Each rn In runs
				If Not TargetText.Equals(rn.InnerText) Then
					Return False
				End If
				Dim prop = rn.RunProperties
				If prop Is Nothing Then
					Return False
				End If
				' テキストが[TargetText]の場合、太字になっている
				If prop.Bold IsNot Nothing Then
					Return False
				End If
				' テキストが[TargetText]の場合、着色されている
				If prop.Color IsNot Nothing Then
					Return False
				End If
				' テキストが[TargetText]の場合、フォントサイズが変更されている
				If prop.FontSize IsNot Nothing AndAlso prop.FontSize.Val IsNot Nothing AndAlso prop.FontSize.Val.HasValue Then
					' FontSize is stored in half-points, so 22 means 11 pt. A size element without
					' a value is accepted.
					If prop.FontSize.Val.Value <> 11 * 2 Then	' 既定フォントサイズは11
						Return False
					End If
				End If
			Next
			ret = True
		End If

		Return ret
	End Function
End Class
