' Requires exactly one diagram GraphicData in the work document's body. The uniqueId of the work
' document's first diagram style part and first diagram layout part must match those of the answer
' document. The diagram's enclosing paragraph must follow the last table, directly in practice
' mode and within two positions otherwise.
Imports Zalrovan.Mos.Core

Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports SDD = DocumentFormat.OpenXml.Drawing.Diagrams

Public Class Verifier4_29_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"
    Private Const TargetUniqueId As String = "urn:microsoft.com/office/officeart/2005/8/layout/chevron2"

    Protected Overrides Function VerifyInner() As Boolean
        ' The query is deferred; Count enumerates it, and the same search is repeated below to
        ' fetch the element.
        Dim validGrList As IEnumerable(Of D.GraphicData) = _
            WorkDocument.Body.Descendants(Of D.GraphicData)().Where(Function(g) TargetObjectUri.Equals(g.Uri.Value))

        ' Zero or several diagrams both fail.
        If validGrList.Count <> 1 Then Return False

        Dim gr As D.GraphicData = _
            WorkDocument.Body.Descendants(Of D.GraphicData)(). _
                FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))
        If gr Is Nothing Then Return False

        ' Get values of Parts in WordDocument
        Dim styleDef As SDD.StyleDefinition = _
            WorkDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault().StyleDefinition
        Dim layoutDef As SDD.LayoutDefinition = _
            WorkDocument.Document.MainDocumentPart.DiagramLayoutDefinitionParts.FirstOrDefault().LayoutDefinition

        ' Get values of Parts in AnswerDocument
        Dim gr2 As D.GraphicData = _
            AnswerDocument.Body.Descendants(Of D.GraphicData)(). _
                FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))
        Dim styleDef2 As SDD.StyleDefinition = _
            AnswerDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault().StyleDefinition
        Dim layoutDef2 As SDD.LayoutDefinition = _
            AnswerDocument.Document.MainDocumentPart.DiagramLayoutDefinitionParts.FirstOrDefault().LayoutDefinition

        ' Only uniqueId values are compared, so the diagram's layout and style choice must match
        ' the answer document.
        If Not IsSameVal_OpenXmlSimpleType(styleDef.UniqueId, styleDef2.UniqueId) _
            OrElse Not IsSameVal_OpenXmlSimpleType(layoutDef.UniqueId, layoutDef2.UniqueId) Then
            Return False
        End If

        ' Verify positional relationship between Table and graphic
        Dim targetTable As W.Table = WorkDocument.GetTables.LastOrDefault()
        ' The nearest enclosing w:p of the graphic supplies the diagram's position.
        Dim targetPara As W.Paragraph = gr.Ancestors(Of W.Paragraph)().FirstOrDefault()

        Dim targetTableIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetTable)
        Dim targetGraphicIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetPara)

        ' Practice mode requires the diagram paragraph directly after the table; otherwise
        ' one element, such as an empty paragraph, may sit between them.
        If Mode = TestMode.Practice Then
            If targetTableIndex + 1 <> targetGraphicIndex Then
                Return False
            End If

        Else
            ' With the table at index 10, a diagram paragraph at 11 or 12 passes and one at 13
            ' fails.
            If targetTableIndex + 1 <> targetGraphicIndex AndAlso
               targetTableIndex + 2 <> targetGraphicIndex Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
