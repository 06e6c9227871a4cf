' VerifyInner passes when HasParagraphStyle reports no paragraph style in the work document.
' VerifyRealInner counts how many of five fixed phrases appear in a paragraph without a
' ParagraphStyleId, and it passes only when all five do. TargetTextsReal builds its list on first
' access.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_02_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private ReadOnly Property TargetTextsReal As List(Of String)
		Get
			If _tgtStrsR Is Nothing Then

				_tgtStrsR = New List(Of String)
				_tgtStrsR.Add("おかげさまで大変ご好評を頂き、")
				_tgtStrsR.Add("今回は『渓谷散歩』をテーマに、")
				_tgtStrsR.Add("中央渓谷は住宅街や幹線道路の近くにありながら、")
				_tgtStrsR.Add("『渓谷散歩』では、歴史や地理などに詳しい講師をお迎えし、")
				_tgtStrsR.Add("また、「秋の日の　渓谷散歩　日は落ちぬ」")

			End If
			Return _tgtStrsR
		End Get
	End Property
	Private _tgtStrsR As List(Of String)

	' 指定文字列に書式が適用されていること
	Protected Overrides Function VerifyInner() As Boolean
		Return Not Me.WorkDocument.HasParagraphStyle()
	End Function


	Protected Overrides Function VerifyRealInner() As Boolean

		Dim count As Integer = 0
		For Each targetText As String In Me.TargetTextsReal
			' Each phrase scans paragraphs in document order. The first matching paragraph without
			' a style id counts once and ends the scan, so a repeated phrase counts at most once.
			For Each par As Paragraph In Me.WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Paragraph)()
				If Not par.InnerText.Contains(targetText) Then
					Continue For
				End If

				' パラグラフの段落設定で、スタイル名にて書式を適用している場合
				Dim parPr As ParagraphProperties = par.ParagraphProperties
				If parPr IsNot Nothing Then
					' A styled paragraph is skipped, but a later paragraph with the same phrase
					' and no style id can still count.
					If parPr.ParagraphStyleId IsNot Nothing Then
						' 対象の文字列が含まれる段落に段落スタイル(正解)を適用している可能性あり
						Continue For
					End If
				End If

				count += 1
				Exit For
			Next
		Next

		' For example, if only four phrases are found in unstyled paragraphs, count is 4 against 5
		' and the check fails.
		Return TargetTextsReal.Count = count

	End Function

End Class
