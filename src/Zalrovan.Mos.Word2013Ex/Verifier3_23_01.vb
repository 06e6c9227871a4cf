' Checks that a building block named by QuickPartsName was saved to a template in the user's
' roaming building blocks folder. The template is opened read-only, and its glossary part is
' searched for the first matching docPart name. The category name and gallery of that entry are
' then compared. The entry passes only when its docPart id differs from OriginalGuid, so an entry
' that still carries that id fails.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Core

Public Class Verifier3_23_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi3.dotx"
	Private Const QuickPartsName As String = "キャンペーン"
	Private Const CategoryName As String = "全般"
	Private Const OriginalGuid As String = "{5E0E762D-5A9A-43DE-B14E-18B216D775DA}"

	Protected Overrides Function VerifyInner() As Boolean
		If GetBuildingBlocksInfo().Exists = False Then Return False
		' Opening with False makes the package read-only, and Using closes it on every return
		' path.
		Using wordprocdocument As DocumentFormat.OpenXml.Packaging.WordprocessingDocument = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo.FullName, False)
			If wordprocdocument Is Nothing Then Return False
			If wordprocdocument.MainDocumentPart Is Nothing Then Return False
			If wordprocdocument.MainDocumentPart.GlossaryDocumentPart Is Nothing Then Return False
			If wordprocdocument.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing Then Return False
			Dim n = wordprocdocument.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.DocPartName).Where(Function(dpn) dpn.Val IsNot Nothing AndAlso dpn.Val.Value = QuickPartsName).FirstOrDefault
			If n Is Nothing Then Return False
			Dim pr = n.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.DocPartProperties).FirstOrDefault
			If pr Is Nothing Then Return False
			Dim cat = pr.Category
			If cat Is Nothing Then Return False
			If Not CategoryName.Equals(cat.Name.Val.Value) Then Return False
			If cat.Gallery.Val.Value <> DocumentFormat.OpenXml.Wordprocessing.DocPartGalleryValues.DocumentPart Then Return False
			Dim part = n.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.DocPart).FirstOrDefault
			If part Is Nothing Then Return False
			Dim dpp = part.DocPartProperties
			Dim partId = dpp.DocPartId
			If OriginalGuid.Equals(partId.Val.Value) Then Return False
		End Using
		Return True
	End Function

	''' <summary>
	''' Because it is Shared and Friend, other code in the assembly can locate the file without an
	''' instance. A new FileInfo is built on each call.
	''' </summary>
	Friend Shared Function GetBuildingBlocksInfo() As IO.FileInfo
		Return New IO.FileInfo(IO.Path.Combine(SettingsWorkerBase.GetRoamingBuildingBlocksPath.FullName, BuildingBlocksFileName))
	End Function
End Class
