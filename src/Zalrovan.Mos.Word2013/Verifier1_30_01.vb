' Compares margin settings of the work and answer documents. VerifyInner checks only the footer
' distance in the first PageMargin of each document's section properties. VerifyInnerMistake
' checks the header distance in the same way, then returns the result of ComparePageMargin on the
' documents' PageMargin properties with the arguments 0, 0, 3, 3. A missing PageMargin in the work
' document makes both checks fail.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_30_01
	Inherits AbstractWordprocessingDocumentVerifier


	Protected Overrides Function VerifyInner() As Boolean

		Dim docWork As SectionProperties = Me.WorkDocument.GetSectionProperties()
		Dim wpMarginWork As PageMargin = docWork.Elements(Of PageMargin).FirstOrDefault()
		If wpMarginWork Is Nothing Then
			Return False
		End If
		Dim docAns As SectionProperties = Me.AnswerDocument.GetSectionProperties()
		Dim wpMarginAns As PageMargin = docAns.Elements(Of PageMargin).FirstOrDefault()
		' Footer is a UInt32Value in twips, and IsSameVal_OpenXmlSimpleType compares the two
		' values.
		If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(wpMarginWork.Footer, wpMarginAns.Footer) Then
			Return False
		End If

		Return True

	End Function

	Protected Overrides Function VerifyInnerMistake() As Boolean

		Dim docWork As SectionProperties = Me.WorkDocument.GetSectionProperties()
		Dim wpMarginWork As PageMargin = docWork.Elements(Of PageMargin).FirstOrDefault()
		If wpMarginWork Is Nothing Then
			Return False
		End If
		Dim docAns As SectionProperties = Me.AnswerDocument.GetSectionProperties()
		Dim wpMarginAns As PageMargin = docAns.Elements(Of PageMargin).FirstOrDefault()
		' ヘッダーの位置は一致するか
		If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(wpMarginWork.Header, wpMarginAns.Header) Then
			Return False
		End If

		' レイアウトビューで確認する場合
		Dim pageMarginWork As PageMargin = Me.WorkDocument.PageMargin
		Dim pageMarginAns As PageMargin = Me.AnswerDocument.PageMargin

		' Only after the header distances match does this second comparison run; its result
		' becomes the result of the whole mistake check.
		Return ComparePageMargin(pageMarginWork, pageMarginAns, 0, 0, 3, 3)

	End Function


End Class
