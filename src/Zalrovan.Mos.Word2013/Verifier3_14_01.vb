' Fails if any work-document paragraph begins with the reference mark; otherwise requires the
' closing billing sentence to be found with the two paragraphs directly above it empty.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' レポート内の段落について検査を行う
''' </summary>
Public Class Verifier3_14_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const MeanText As String = "※"
	Const TargetText As String = "上記のとおり、ご請求申し上げます。"

	Protected Overrides Function VerifyInner() As Boolean

		' 「※」で始まる段落が無い事の確認
		For Each p In WorkDocument.Paragraphs
			If p.Text.StartsWith(MeanText) Then Return False
		Next

		' Only the body's direct paragraph children are listed, so the index and the neighbours at
		' idx-1 and idx-2 are top-level siblings, not paragraphs nested in tables.
		Dim n = WorkDocument.Body.Elements(Of Paragraph)()
		Dim p1 = WorkDocument.GetParagraph(TargetText, False, False, True)
		If p1 Is Nothing Then Return False
		Dim idx As Integer = n.IndexOf(p1)

		' 1つ上の段落が空行である
		Dim p1_1 = New ParagraphWrapper(WorkDocument, n(idx - 1))
		If Not String.IsNullOrEmpty(p1_1.Text) Then Return False

		' 2つ上の段落が空行である
		Dim p1_2 = New ParagraphWrapper(WorkDocument, n(idx - 2))
		If Not String.IsNullOrEmpty(p1_2.Text) Then Return False

		Return True
	End Function

End Class
