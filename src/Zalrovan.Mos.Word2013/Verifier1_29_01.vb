' Passes when every block-level content control in every footer has text starting with the PAGE
' field code and is right-justified. At least one such control must exist: isChecked stays False
' when there are no footers or no SdtBlock, so an empty footer set fails.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_29_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const TargetText = "PAGE   \* MERGEFORMAT"

	Protected Overrides Function VerifyInner() As Boolean

		' フッターにページ番号があることを確認
		Dim isChecked As Boolean = False

		For Each footerPart As FooterPart In Me.WorkDocument.Document.MainDocumentPart.FooterParts
			For Each sdtBlock As SdtBlock In footerPart.Footer.Descendants(Of SdtBlock)()
				If Not sdtBlock.InnerText.StartsWith(TargetText) Then
					Return False
				End If

				' Justification comes from the first descendant inside the block, and its value
				' must be exactly "right".
				Dim jun As Justification = sdtBlock.Descendants(Of Justification).FirstOrDefault()
				If Not "right".Equals(jun.Val.InnerText) Then
					Return False
				End If
				isChecked = True
			Next
		Next

		Return isChecked

	End Function


End Class
