' Checks that a saved Building Blocks template in the user's roaming building-blocks folder
' contains a named doc part with the expected settings and content. VerifyInner opens the template
' read-only and finds the doc part by name in its glossary part. It then walks up to that part's
' properties and the DocPart itself to check the category, gallery, behavior, body paragraph
' layout and drawing count. Last, it requires the part's combined field-code text to equal that of
' the answer document's first paragraph. Any missing element or mismatch returns False; True is
' returned only after every check passes.
Imports System.IO
Imports System.Text
Imports DocumentFormat.OpenXml
Imports A = DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Joined to the roaming building-blocks folder in GetBuildingBlocksInfo to form the template's
    ''' full path.
    ''' </summary>
    Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi1.dotx"

    Protected Overrides Function VerifyInner() As Boolean

        ' GetBuildingBlocksInfo builds a new FileInfo on each call, so Exists reflects the file as
        ' it is now, and a missing template fails at once.
        If Not GetBuildingBlocksInfo.Exists Then
            Return False
        End If

        ' Opened with isEditable False and closed by Using, so the check never writes to the
        ' user's template and releases it on every exit path.
        Using dsDoc As Packaging.WordprocessingDocument = Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo.FullName, False)
            If dsDoc Is Nothing Then Return False
            If dsDoc.MainDocumentPart Is Nothing Then Return False
            If dsDoc.MainDocumentPart.GlossaryDocumentPart Is Nothing Then Return False
            If dsDoc.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing Then Return False

            ' Doc parts live in the glossary part, so every DocPartName is searched and the first
            ' exact match wins; with duplicate names, only the first in document order is checked.
            Dim partName As DocPartName = dsDoc.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName)().Where(Function(n) n.Val IsNot Nothing AndAlso n.Val.Value = "レタータイトル").FirstOrDefault

            If partName Is Nothing Then Return False

            ' Walking up from the name ensures the category read next belongs to the same doc
            ' part.
            Dim parentProperties As DocPartProperties = partName.Ancestors(Of DocPartProperties).FirstOrDefault
            If parentProperties Is Nothing Then Return False

            Dim partCategory As Category = parentProperties.Category
            If partCategory Is Nothing Then Return False
            ' The literal is the receiver, so the comparison is ordinal and case-sensitive.
            If Not "全般".Equals(partCategory.Name.Val.Value) Then
                Return False
            End If

            ' The part must be filed in the document-parts gallery.
            If partCategory.Gallery.Val.Value <> DocPartGalleryValues.DocumentPart Then
                Return False
            End If

            ' Behavior and body hang off the DocPart, not its properties, so a second walk up is
            ' needed.
            Dim parentDocPart As DocPart = partName.Ancestors(Of DocPart).FirstOrDefault
            If parentDocPart Is Nothing Then Return False

            Dim partBehavior As Behavior = parentDocPart.Descendants(Of Behavior).FirstOrDefault
            If partBehavior Is Nothing Then Return False
            If partBehavior.Val.Value <> DocPartBehaviorValues.Content Then
                Return False
            End If

            ' Accepts a single paragraph, or two where the second has no child elements at all;
            ' e.g. a trailing paragraph holding only paragraph properties has one child and fails,
            ' and three paragraphs always fail.
            If parentDocPart.DocPartBody.Elements(Of Paragraph).Count <> 1 Then
                If (parentDocPart.DocPartBody.Elements(Of Paragraph).Count = 2) Then
                    Dim lastParagraph As Paragraph = parentDocPart.DocPartBody.Elements(Of Paragraph).LastOrDefault
                    If lastParagraph.ChildElements.Count <> 0 Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If

            'point 3      
            If parentDocPart.DocPartBody.Descendants(Of Wordprocessing.Drawing).Count <> 1 Then
                Return False
            End If

            'point 2
            'レタータイトル欄が満たされているならば、2の要件を満たしているとする
            Dim savedInstrText As String = GetCombinedInstrText(parentDocPart.DocPartBody)
            ' Field instructions from the whole part body are compared with those of the answer's
            ' first paragraph, so a field rebuilt with different spacing fails.
            Dim answerInstrText As String = GetCombinedInstrText(AnswerDocument.Paragraphs.FirstOrDefault.Source)

            If Not savedInstrText.Equals(answerInstrText) Then
                Return False
            End If

        End Using
        ' Reached only when every check inside the Using block has passed.
        Return True
    End Function

    ''' <summary>
    ''' Concatenates the InnerText of each FieldCode descendant in document order with no separator,
    ''' so an instruction split across runs becomes one string; with no fields the result is empty.
    ''' </summary>
    Private Function GetCombinedInstrText(ByVal rootNode As OpenXmlElement) As String
        Dim fieldCodes As IEnumerable(Of FieldCode) = rootNode.Descendants(Of FieldCode)
        Dim sb As New StringBuilder
        For Each Element As FieldCode In fieldCodes
            sb.Append(Element.InnerText)
        Next
        Return sb.ToString
    End Function

    Private Function GetRectangleDrawing(ByVal root As OpenXmlElement) As Wordprocessing.Drawing

        For Each drawingElement As Wordprocessing.Drawing In root.Descendants(Of Wordprocessing.Drawing)
            ' A drawing qualifies if any of its preset geometries is a rectangle; the first such
            ' drawing in document order is returned, otherwise Nothing.
            Dim rectPreset As A.PresetGeometry = drawingElement.Descendants(Of A.PresetGeometry).Where(Function(p) p.Preset.Value = A.ShapeTypeValues.Rectangle).FirstOrDefault
            If rectPreset Is Nothing Then
                Continue For
            Else
                Return drawingElement
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Shared, so the template path can be resolved without a verifier instance.
    ''' </summary>
    Friend Shared Function GetBuildingBlocksInfo() As FileInfo
        Return New FileInfo(Path.Combine(SettingsWorkerBase.GetRoamingBuildingBlocksPath.FullName, BuildingBlocksFileName))
    End Function

End Class
