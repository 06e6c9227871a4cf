' VerifyInner takes the first SdtId found in the work document's header parts and the first one in
' the answer's header parts, then requires the two to match. Headers are scanned in part order,
' and each scan stops at the first header that holds an id. VerifyInnerMistake passes only when
' the work document has no footer parts.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_28_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean
		' 回答の id を取得
		Dim workId As SdtId = Nothing
		For Each headerPart As HeaderPart In Me.WorkDocument.Document.MainDocumentPart.HeaderParts
			workId = headerPart.RootElement.Descendants(Of SdtId).FirstOrDefault()
			If workId IsNot Nothing Then
				Exit For
			End If
		Next

		' 同じ内容を取得
		Dim answerId As SdtId = Nothing
		For Each headerPart As HeaderPart In Me.AnswerDocument.Document.MainDocumentPart.HeaderParts
			answerId = headerPart.RootElement.Descendants(Of SdtId).FirstOrDefault()
			If answerId IsNot Nothing Then
				Exit For
			End If
		Next

		' Either id can still be Nothing here if no header holds a content control;
		' IsSameVal_OpenXmlLeafElement handles that case.
		If Not IsSameVal_OpenXmlLeafElement(workId, answerId) Then
			Return False
		End If

		Return True
	End Function

	Protected Overrides Function VerifyInnerMistake() As Boolean

		'フッターパート(Footer)を確認
		Return Me.WorkDocument.Document.MainDocumentPart.FooterParts.Count = 0

	End Function

End Class
