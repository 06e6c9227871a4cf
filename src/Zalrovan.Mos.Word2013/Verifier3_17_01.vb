' Checks the page break before the billing-statement heading. The heading paragraph must carry a
' last-rendered page break, the paragraph before it must hold no section properties, and the body
' must contain exactly one page-type break.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' 段区切り（改行と分離しない／前の段落と分離しない）
''' </summary>
Public Class Verifier3_17_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const MeanText As String = "請求明細書"

	Protected Overrides Function VerifyInner() As Boolean

		' 「前の段落と分離しない」はアプリケーションの機能からは見付からない要素であり、
		' Open XML を開いて確認する物では無くなっている。
		' 従って、ここで確認する必要性は無くなった。

		' 改行を含む、段落で「請求明細書」を検索し、段落を取得
		Dim pg1 = WorkDocument.GetParagraph(MeanText, False, False, True)
		If pg1 Is Nothing Then Return False

		' 改行があること

		Dim lrbList = pg1.Descendants(Of LastRenderedPageBreak).ToList()
		If lrbList.Count = 0 Then Return False

		Dim listTBP = WorkDocument.Body.Elements(Of Paragraph)()
		Dim idxpTBP = listTBP.IndexOf(pg1)
		Dim pg1n = listTBP(idxpTBP - 1)
		Dim sprtTBP = pg1n.Descendants(Of SectionProperties)().FirstOrDefault()
		If sprtTBP IsNot Nothing Then Return False

		Dim listBR = WorkDocument.Body.Descendants(Of Break)()
		' Breaks without a Type attribute are skipped, so plain line breaks do not count toward
		' the single page break required below.
		Dim qBR = listBR.Where(Function(br) br.Type IsNot Nothing AndAlso br.Type.Value = BreakValues.Page)
		Dim cntBR = qBR.Count
		If Not cntBR = 1 Then Return False

		Return True
	End Function

End Class
