' Checks the colour scheme chosen for a SmartArt diagram by comparing the work document's single
' diagram colors part with the answer's. VerifyInner first compares the type of the first colour
' category. It then passes each of the node0 and node1 style labels to IsSameSchemaClrCount, which
' compares how many fill colours that label lists. Colour values themselves are not compared, only
' the category type and the list lengths.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' ファイル　「ダイアグラム_Start.docx」　複製
'''　　１行目「ヘルスケア」を切り取ってアレンジ図形の中央のボックスに入れる
'''　　２行目以降のテキストを「フローチャート」のアレンジ指定でスマート アートに変換
'''　　アレンジ図形を「スタック」に変更
'''　　色を「カラフル - アクセント１から６」に変更
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_23_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>完成図のDiagramカラーを確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' MainDocumentPartにDiagramColorsPartは１個
		If WorkDocument.Document.MainDocumentPart.DiagramColorsParts.Count <> 1 Then Return False
		Dim wkPart = WorkDocument.Document.MainDocumentPart.DiagramColorsParts.FirstOrDefault()
		Dim ansPart = AnswerDocument.Document.MainDocumentPart.DiagramColorsParts.FirstOrDefault()
		If wkPart Is Nothing Then Return False

		' Descendants searches the whole colors definition, and only the first category found in
		' each part is compared.
		Dim wkRoot = wkPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategory)().FirstOrDefault()
		If wkRoot Is Nothing Then Return False
		Dim ansRoot = ansPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategory)().FirstOrDefault()

		'タイプの比較
		If Not IsSameVal_OpenXmlSimpleType(wkRoot.Type, ansRoot.Type) Then
			Debug.WriteLine("タイプが異なっています")
			Return False
		End If

		'node0
		If Not IsSameSchemaClrCount(wkPart, ansPart, "node0") Then Return False

		'node1
		If Not IsSameSchemaClrCount(wkPart, ansPart, "node1") Then Return False

		Return True
	End Function

	''' <summary>
	''' 指定したスタイルラベルの塗りつぶし色の数が一致するかを確認
	''' </summary>
	''' <param name="workPart"></param>
	''' <param name="answerPart"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function IsSameSchemaClrCount(workPart As DocumentFormat.OpenXml.Packaging.DiagramColorsPart, answerPart As DocumentFormat.OpenXml.Packaging.DiagramColorsPart, name As String) As Boolean
		' The first style label whose name equals the given name is used, and the comparison is
		' ordinal, so "node0" does not match "Node0".
		Dim workSl = (From sl In workPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformStyleLabel)()
			Where name.Equals(sl.Name)).FirstOrDefault()
		Dim answerSl = (From sl In answerPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformStyleLabel)()
			Where name.Equals(sl.Name)).FirstOrDefault()
		' Only the first fill colour list under each label is taken, and a missing list on either
		' side fails.
		Dim workFillList = workSl.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.FillColorList)().FirstOrDefault()
		Dim answerFillList = answerSl.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.FillColorList)().FirstOrDefault()
		If workFillList Is Nothing Then
			Debug.WriteLine("workに色設定がありません")
			Return False
		End If
		If answerFillList Is Nothing Then
			Debug.WriteLine("answerに色設定がありません")
			Return False
		End If
		' Count here counts the child elements of the fill list, that is its colour entries. For
		' example, a list of 3 colours against a list of 1 fails.
		Dim workFillCnt = workFillList.Count()
		Dim answerFillCnt = answerFillList.Count()
		If workFillCnt <> answerFillCnt Then
			Debug.WriteLine("色設定の数が菓子しています")
			Return False
		End If
		Return True
	End Function
End Class
