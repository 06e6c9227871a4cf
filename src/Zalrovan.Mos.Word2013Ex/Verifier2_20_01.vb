' Opens the building-block template in the roaming building blocks folder and checks one glossary
' entry: its name, its category, its footer gallery, its paragraph count, a PAGE field and the
' visible text pattern of its first paragraph. Each failed check returns False at once.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


Public Class Verifier2_20_01
  Inherits AbstractWordprocessingDocumentVerifier

  ' // 閾値の定数
  Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi2.dotx"
  Private Const QuickPartsName As String = "おすすめツアー"
  Private Const CategoryName As String = "全般"

#Region "Override"
  Protected Overrides Function VerifyInner() As Boolean
    ' GetBuildingBlocksInfo builds a new FileInfo on each call, so this existence check and the
    ' Open below both resolve the same path.
    If (Not GetBuildingBlocksInfo().Exists) Then
      Return False
    End If
    ' Opened read-only, and the Using block disposes the package on every early return.
    Using wordDocument = Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo().FullName, False)
      If (wordDocument Is Nothing) Then
        Return False
      End If
      If (wordDocument.MainDocumentPart Is Nothing) Then
        Return False
      End If
      If (wordDocument.MainDocumentPart.GlossaryDocumentPart Is Nothing) Then
        Return False
      End If
      If (wordDocument.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing) Then
        Return False
      End If
      ' Only the first entry whose name matches is checked, and entries with no Val are skipped.
      Dim partName = wordDocument.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName)().Where(Function(n) n.Val IsNot Nothing AndAlso n.Val.Value = QuickPartsName).FirstOrDefault()
      If (partName Is Nothing) Then
        Return False
      End If
      ' The name sits inside DocPartProperties, so walking up the ancestors reaches the category
      ' that sits beside it.
      Dim docPartProperty = partName.Ancestors(Of DocPartProperties)().FirstOrDefault()
      If (docPartProperty Is Nothing) Then
        Return False
      End If
      Dim partCategory = docPartProperty.Category
      If (partCategory Is Nothing) Then
        Return False
      End If
      If (Not CategoryName.Equals(partCategory.Name.Val.Value)) Then
        Return False
      End If
      If (Not partCategory.Gallery.Val.Value = DocPartGalleryValues.Footer) Then
        Return False
      End If
      Dim part = partName.Ancestors(Of DocPart)().FirstOrDefault()
      If (part Is Nothing) Then
        Return False
      End If
      ' One paragraph passes. Two pass only if the last one has no child elements at all. So three
      ' paragraphs fail, and so does a second paragraph that holds even a paragraph-properties
      ' mark.
      If (part.DocPartBody.Elements(Of Paragraph)().Count() <> 1) Then
        If (part.DocPartBody.Elements(Of Paragraph)().Count <> 2) Then
          Return False
        Else
          'Hidden formatting from bottom paragraph from documentation building block 
          'omit error if there is no mark on empty bottom paragraph
          If (part.DocPartBody.Elements(Of Paragraph)().LastOrDefault().ChildElements.Count <> 0) Then
            Return False
          End If
        End If
      End If
      ' Every check below looks only at the first paragraph.
      Dim firstParagraph = part.DocPartBody.Elements(Of Paragraph)().FirstOrDefault()
      ' In Real mode, a field whose trimmed code equals this literal fails the check.
      If ((Mode = TestMode.Real) AndAlso
          (firstParagraph.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) _
                                                                    "番号".Equals(instr.Text.Trim())) IsNot Nothing)) Then
        Return False
      End If
      ' Unlike the Real-mode check, this comparison is exact and untrimmed, so the spacing before
      ' the backslash must match.
      If (firstParagraph.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) _
                                                                "PAGE   \* MERGEFORMAT".Equals(instr.Text)) Is Nothing) Then
        Return False
      End If
      ' Only Text elements of Run elements that are direct children of the paragraph are joined,
      ' in document order.
      Dim builder As New StringBuilder()
      For Each runElement In firstParagraph.Elements(Of Run)()
        For Each textElement In runElement.Elements(Of Text)()
          builder.Append(textElement.Text)
        Next
      Next
      ' The pattern allows one optional space, then exactly one digit, a space and a pipe, then
      ' anything. For example, "1 | ツアー" passes, but "12 | ツアー" fails because it has two digits.
      If (Not Regex.IsMatch(builder.ToString(), "^[ ]?\d\ \|.*$")) Then
        Return False
      End If
    End Using

    Return True
  End Function
#End Region

  ''' <summary>
  ''' Joins the roaming building blocks folder from the settings worker with the fixed template file
  ''' name.
  ''' </summary>
  Friend Shared Function GetBuildingBlocksInfo() As FileInfo
    Return New FileInfo(Path.Combine(SettingsWorkerBase.GetRoamingBuildingBlocksPath().FullName, Verifier2_20_01.BuildingBlocksFileName))
  End Function
End Class
