' Opens the Normal.dotm file located by SettingsWorker1_33 read-only and searches its glossary for
' a building block named とまけん with Decorated set. That block must hold at most one paragraph, and
' its full text must equal トマト研究所. The Using block closes the package on every return path.
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_33_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Using doc As DocumentFormat.OpenXml.Packaging.WordprocessingDocument = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(SettingsWorker1_33.GetNormalDotmInfo().FullName, False)
			If doc Is Nothing Then
				Return False
			End If
			If doc.MainDocumentPart Is Nothing Then
				Return False
			End If
			If doc.MainDocumentPart.GlossaryDocumentPart Is Nothing Then
				Return False
			End If
			If doc.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing Then
				Return False
			End If
			' 文書部品の名前に「とまけん」が存在するかを確認する
			Dim partName As DocPartName = doc.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName)().Where(Function(n As DocPartName) n.Val IsNot Nothing AndAlso n.Val.Value = "とまけん" AndAlso n.Decorated IsNot Nothing AndAlso n.Decorated.Value).FirstOrDefault()
			If partName Is Nothing Then
				Return False
			End If

			' 名前に一致する文書部品は 1 つのみか
			Dim part As DocPart = partName.Ancestors(Of DocPart)().FirstOrDefault()
			If part Is Nothing Then
				Return False
			End If
			Dim paragraphs As IEnumerable(Of Paragraph) = part.Descendants(Of Paragraph)()
			' More than one paragraph fails this step. Zero paragraphs pass it, leaving the text
			' comparison below to decide.
			If 1 < paragraphs.Count Then
				Return False
			End If

			' The text of the whole DocPart must equal the phrase exactly, with no trimming.
			Return "トマト研究所".Equals(part.InnerText)
		End Using
	End Function

End Class
