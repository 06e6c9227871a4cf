' Verifies a building block saved in a template file in the user's roaming Building Blocks folder.
' VerifyInner opens the template read-only and reads its glossary part. It collects the doc parts
' that carry the expected name and takes the first one in the text box gallery. That part then has
' to be in the expected category with the text box gallery and content-only insert behavior. Any
' missing file, part or element, or any mismatch, returns False. GetBuildingBlocksInfo is Friend
' Shared, so other code can find the same template without an instance.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.IO
Imports System.Text

Public Class Verifier1_12_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Only the file name is fixed here; GetBuildingBlocksInfo adds the roaming Building Blocks
	''' folder in front of it.
	''' </summary>
	Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi1.dotx"

	Protected Overrides Function VerifyInner() As Boolean
		' 指定された名前で文書パーツ名が保存されていること

		' 事前にbuildingBlock作成状態
		If GetBuildingBlocksInfo().Exists = False Then
			Return False
		End If

		' Building Blockのドキュメントを開く
		Using blockDoc As Packaging.WordprocessingDocument = Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo().FullName, False)
			If blockDoc Is Nothing Then
				Return False
			End If

			If blockDoc.MainDocumentPart Is Nothing Then
				Return False
			End If

			' Building blocks live in the glossary document part hung off the main document part,
			' not in the template body, so a template without one has no saved parts.
			If blockDoc.MainDocumentPart.GlossaryDocumentPart Is Nothing Then
				Return False
			End If

			If blockDoc.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing Then
				Return False
			End If

			' BuildingBlockの文書パーツ名を取得
			Dim docPartNames As IEnumerable(Of DocPartName) = _
				blockDoc.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName)() _
					.Where(Function(n) n.Val IsNot Nothing AndAlso n.Val.Value = "縦書き記事")

			' The same name can exist in several galleries, so every matching name is kept and
			' narrowed by gallery below.
			If docPartNames.Count = 0 Then
				Return False
			End If
			' 文書パーツでギャラリー "テキスト ボックス"を取得
			Dim otherPartName As DocPartName = Nothing
			' The first match in document order whose gallery is TextBox wins; same-named parts
			' later in the glossary are ignored.
			For Each dpn As DocPartName In docPartNames
				Dim dpp As DocPartProperties = dpn.Ancestors(Of DocPartProperties)().FirstOrDefault()
				Dim dppCategory As Category = dpp.Category
				If dppCategory.Gallery.Val.Value = DocPartGalleryValues.TextBox Then
					otherPartName = dpn
					Exit For
				End If
			Next

			If otherPartName Is Nothing Then
				Return False
			End If

			Dim dps As DocPartProperties = otherPartName.Ancestors(Of DocPartProperties)().FirstOrDefault()
			' 文書パーツのカテゴリの確認
			If dps Is Nothing Then
				Return False
			End If
			Dim cat As Category = dps.Category
			If cat Is Nothing Then
				Return False
			End If

			' カテゴリ名の確認
			If Not "全般".Equals(cat.Name.Val.Value) Then
				Return False
			End If
			' ギャラリーの確認
			If Not cat.Gallery.Val.Value = DocPartGalleryValues.TextBox Then
				Return False
			End If

			' The DocPart ancestor holds both the properties checked above and the behavior
			' checked next.
			Dim foundDocPart As DocPart = otherPartName.Ancestors(Of DocPart)().FirstOrDefault()
			' テキストボックス挿入の確認
			If foundDocPart Is Nothing Then
				Return False
			End If

			' The first Behavior found anywhere under the doc part is the one tested.
			Dim partBehavior As Behavior = foundDocPart.Descendants(Of Behavior)().FirstOrDefault()
			If partBehavior Is Nothing Then
				Return False
			End If

			' コンテンツの書式設定の確認 全般(G)
			If Not partBehavior.Val.Value = DocPartBehaviorValues.Content Then
				Return False
			End If

			Return True
		End Using
	End Function

	''' <summary>
	''' 指定された要素内に、複数存在する命令テキストをすべて結合した文字列を返します
	''' </summary>
	''' <param name="rootNode"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetCombinedInstrText(ByVal rootNode As OpenXmlElement) As String
		' Field codes split across several runs are joined in document order; with no field codes
		' the result is an empty string.
		Dim fieldCodes As IEnumerable(Of FieldCode) = rootNode.Descendants(Of FieldCode)()
		Dim sb As New StringBuilder

		For Each fc As FieldCode In fieldCodes
			sb.Append(fc.InnerText)
		Next
		Return sb.ToString()
	End Function

	Private Function GetRectangleDrawing(ByVal root As OpenXmlElement) As DocumentFormat.OpenXml.Wordprocessing.Drawing
		' Returns the first drawing, in document order, that contains a rectangle preset geometry,
		' or Nothing when no drawing does.
		For Each drw As DocumentFormat.OpenXml.Wordprocessing.Drawing In root.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)()
			Dim prsetGeoList As IEnumerable(Of PresetGeometry) = drw.Descendants(Of PresetGeometry)() _
				.Where(Function(p) p.Preset.Value = ShapeTypeValues.Rectangle)

			Dim prstGeo As PresetGeometry = prsetGeoList.FirstOrDefault()
			If prstGeo Is Nothing Then
				Continue For
			End If
			Return drw
		Next
		Return Nothing
	End Function

	Friend Shared Function GetBuildingBlocksInfo() As FileInfo
		Return New FileInfo(IO.Path.Combine( _
			SettingsWorkerBase.GetRoamingBuildingBlocksPath().FullName, _
			BuildingBlocksFileName))
	End Function
End Class
