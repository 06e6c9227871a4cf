' Passes VerifyInner when the work document reports no paragraph style. VerifyRealInner counts how
' many of five fixed texts appear in at least one paragraph without a style id, and passes only
' when all five do.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>[見出しスタイルの適用]マニュアルの検証用クラス</summary>
Public Class Verifier1_02_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private ReadOnly Property TargetTextsReal() As Collections.Generic.List(Of String)
		Get
			If _targetTextsReal Is Nothing Then
				_targetTextsReal = New List(Of String)()
				_targetTextsReal.Add("「トマトは医者いらず」といわれるほど健康によく")
				_targetTextsReal.Add("イタリアでは「ポモドーロ」、フランスでは「ポム・ダムール」、イギリスでは「ラブ・アップル」です。")
				_targetTextsReal.Add("さらに水分を飛ばして濃縮したものがトマトペーストです。")
				_targetTextsReal.Add("リコピンはカルテノイドの一種で、赤色の濃いものほど多く含まれます。")
				_targetTextsReal.Add("トマト研究所")
			End If

			Return _targetTextsReal

		End Get
	End Property
	Private _targetTextsReal As List(Of String)


	''' <summary>操作手順文であっているか検証</summary>
	''' <returns>操作手順文としてあっていると判断された場合「True」</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Return Not (WorkDocument.HasParagraphStyle())
	End Function

	''' <summary>実値に操作日であっているか検証</summary>
	''' <returns>実値として正しいと判断された場合「True」</returns>
	Protected Overrides Function VerifyRealInner() As Boolean
		Dim count As Integer = 0

		For Each target In TargetTextsReal

			' Searches every paragraph in the main part, including nested ones.
			For Each paragraph In WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Wordprocessing.Paragraph)()
				'段落内にテキストが含まれていない場合
				If Not paragraph.InnerText.Contains(target) Then
					Continue For
				End If
				'段落スタイルが適用されていなければカウント
				If Not paragraph.ParagraphProperties Is Nothing AndAlso Not paragraph.ParagraphProperties.ParagraphStyleId Is Nothing Then
					Continue For
				Else
					count += 1
					Exit For
				End If
			Next
		Next
		Return (TargetTextsReal.Count = count)
	End Function

End Class
