' Checks SmartArt exercises by comparing a work document against an answer document. Each class
' overrides VerifyInner from the shared base verifier and returns False at the first mismatch.
' Each one finds the diagram either through the diagram graphicData element in the body or through
' the diagram parts of the main document part, and compares values through
' IsSameVal_OpenXmlSimpleType. Counts and required elements are checked on the work side first, so
' a missing element there fails quietly. The answer side is read without such checks, so the
' answer document must contain every matching element. Shapes in the persisted diagram drawing are
' paired by position, so both documents must list them in the same order.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
'''5.9.1 スマートアートのスタイルを設定
''' </summary>
Public Class Verifier5_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Namespace URI that DrawingML puts on the graphicData of a SmartArt diagram; it tells
    ''' diagrams apart from pictures, charts and other graphics in the body.
    ''' </summary>
    Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"
    Private Const TargetUniqueId As String = "urn:microsoft.com/office/officeart/2005/8/quickstyle/simple1"

    Protected Overrides Function VerifyInner() As Boolean

        '3段落目にSmartArtオブジェクトが1つだけ存在することをチェック
        Dim gs = WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)()
        ' Every diagram graphicData in the body is counted, not just those in one paragraph, so a
        ' second SmartArt anywhere fails and so does none.
        If gs.Where(Function(g) TargetObjectUri.Equals(g.Uri.Value)).Count <> 1 Then
            Return False
        End If

        'SmartArtオブジェクトの検証
        Dim diagramGraphicData = WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)().
            FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))
        If diagramGraphicData Is Nothing Then
            Return False
        End If

        ' Only the first diagram style part and the first layout definition part of each package
        ' are read, and their UniqueId attributes are what identify the applied style and layout
        ' in the comparisons below.
        Dim wStylePart = WorkDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault()
        Dim wStyleDefinition As StyleDefinition = wStylePart.StyleDefinition

        Dim wLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramLayoutDefinitionParts.FirstOrDefault()
        Dim wLayoutDef As LayoutDefinition = wLayoutPart.LayoutDefinition

        Dim diagramAnswerGraphicData = AnswerDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)().
       FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))

        Dim aStylePart = AnswerDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault()
        Dim aStyleDefinition As StyleDefinition = aStylePart.StyleDefinition

        Dim aLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramLayoutDefinitionParts.FirstOrDefault()
        Dim aLayoutDef As LayoutDefinition = aLayoutPart.LayoutDefinition

        'SmartArtの種類が同じかチェック
        If Not IsSameVal_OpenXmlSimpleType(wStyleDefinition.UniqueId, aStyleDefinition.UniqueId) Then
            Return False
        End If
        ' The layout UniqueId is checked as well, so the right style applied to a different
        ' SmartArt layout still fails.
        If Not IsSameVal_OpenXmlSimpleType(wLayoutDef.UniqueId, aLayoutDef.UniqueId) Then
            Return False
        End If

        '段落が3であることを確認する
        Dim p = diagramGraphicData.Ancestors(Of Paragraph).FirstOrDefault()
        ' IndexOf is zero-based and counts every child element of the body, not only paragraphs,
        ' so the paragraph holding the diagram must be the fourth child; a table or any other
        ' element before it shifts the count.
        If WorkDocument.Body.ChildElements.IndexOf(p) <> 3 Then
            Return False
        End If

        'SmartArtより前のRunに文字が入力されていないことを確認する
        Dim thisRunParent = diagramGraphicData.Ancestors(Of Run).FirstOrDefault()
        ' Only runs that are direct children of the paragraph are listed, and the loop walks from
        ' the first one up to and including the diagram's own run, skipping that run itself.
        Dim runs = p.Elements(Of Run)()
        Dim thisRunIndex = runs.IndexOf(thisRunParent)

        For i = 0 To thisRunIndex
            Dim r = runs.ElementAtOrDefault(i)
            If thisRunParent.Equals(r) Then
                Continue For
            End If
            ' Only w:t children count as typed text, so a run holding just a tab or break before
            ' the diagram passes. For example, runs [Text "x", diagram] fail, while [diagram, Text
            ' "x"] pass, because runs after the diagram are never examined.
            If r.Elements(Of Text).Count <> 0 Then
                Return False
            End If
        Next

        Return True

    End Function
End Class

''' <summary>
''' 5.10.1 スマートアートの図形を追加
''' </summary>
Public Class Verifier5_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'DiagramPersistLayoutPartsが１つだけであることを確認する
        Dim wPlayoutPartsCount = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count
        ' Exactly one persisted diagram drawing part is required in the work document, so two
        ' SmartArt drawings, or none, fail here.
        If wPlayoutPartsCount <> 1 Then
            Return False
        End If

        Dim wPlayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
        Dim aPlayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()

        If wPlayoutPart Is Nothing Then
            Return False
        End If

        Dim wPShapeTree = wPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()
        If wPShapeTree Is Nothing Then
            Return False
        End If

        ' The answer's persisted drawing is read without checks, so the answer document must
        ' contain one with a shape tree.
        Dim aPShapeTree = aPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()

        ' Shapes come from the persisted drawing of the diagram, and comparing their counts
        ' catches an added or missing shape before any text is compared.
        Dim wShapes = wPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
        Dim aShapes = aPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()

        Dim wcount = wShapes.Count()
        Dim acount = aShapes.Count()

        '図形の数が同じかチェック
        If wcount <> acount Then
            Return False
        End If

        ' Shapes are paired by index, so the same texts in a different shape order fail.
        For i = 0 To (acount - 1)

            'テキストの内容が一致することをチェック
            Dim wParagraphs = wShapes.ElementAtOrDefault(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Paragraph)
            Dim aParagraphs = aShapes.ElementAtOrDefault(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Paragraph)
            Dim wParaCount = wParagraphs.Count()
            Dim aParaCount = aParagraphs.Count()

            ' Paragraph counts must match before texts are compared; a shape holding "A" and "B"
            ' as two paragraphs does not match one paragraph "AB".
            If wParaCount <> aParaCount Then
                Return False
            End If
            For j = 0 To (wParaCount - 1)
                ' InnerText joins the run texts of a paragraph without formatting, so only the
                ' characters are compared, and String.Equals compares them ordinally and
                ' case-sensitively.
                Dim wText = wParagraphs.ElementAtOrDefault(j).InnerText
                Dim aText = aParagraphs.ElementAtOrDefault(j).InnerText
                If Not wText.Equals(aText) Then
                    Return False
                End If
            Next

        Next
        Return True
    End Function
End Class

''' <summary>
''' 5.11.1 スマートアートの図形の色を変更
''' </summary>
Public Class Verifier5_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'DiagramPersistLayoutPartsが１つだけであることを確認する
        Dim wPlayoutPartsCount = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count
        ' The same single-part rule as in the shape-text check applies before any colors are read.
        If wPlayoutPartsCount <> 1 Then
            Return False
        End If

        Dim wPlayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
        Dim aPlayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()

        If wPlayoutPart Is Nothing Then
            Return False
        End If

        Dim wPShapeTree = wPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()
        If wPShapeTree Is Nothing Then
            Return False
        End If

        Dim aPShapeTree = aPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()

        Dim wShapes = wPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
        Dim aShapes = aPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()

        Dim count = wShapes.Count()

        If count <> aShapes.Count() Then
            Return False
        End If

        For i = 0 To (count - 1)

            Dim wShape = wShapes.ElementAtOrDefault(i)
            Dim aShape = aShapes.ElementAtOrDefault(i)


            ' Each work shape must carry shape properties with a direct solidFill child; a shape
            ' whose fill is a gradient, a pattern or no fill fails.
            If wShape.ShapeProperties Is Nothing Then
                Return False
            End If

            Dim wShapeProperties = wShape.ShapeProperties
            Dim aShapeProperties = aShape.ShapeProperties


            '図形の塗りつぶしの色が変更されていることを確認する
            Dim wSorildFill = wShapeProperties.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill).FirstOrDefault()
            If wSorildFill Is Nothing Then
                Return False
            End If

            ' The answer shape is read without these checks, so every answer shape must have a
            ' solid fill too.
            Dim aSorildFill = aShapeProperties.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill).FirstOrDefault()

            ' RgbColorModelHex is the srgbClr child of the fill; a fill given as a theme color has
            ' none, so the value is Nothing.
            Dim wrgbcolor = wSorildFill.RgbColorModelHex
            Dim argbcolor = aSorildFill.RgbColorModelHex

            '両図形とも単色であることを確認する
            If wrgbcolor Is Nothing AndAlso argbcolor Is Nothing Then
                Continue For
            End If

            ' Worked cases: work and answer both srgbClr FF0000 pass; both using schemeClr, even
            ' different ones such as accent1 and accent2, skip the shape without comparing; one
            ' srgbClr and one schemeClr fail here.
            If wrgbcolor Is Nothing OrElse argbcolor Is Nothing Then
                Return False
            End If

            '色が一農機していることを確認する
            If Not IsSameVal_OpenXmlSimpleType(wrgbcolor.Val, argbcolor.Val) Then
                Return False
            End If

        Next
        Return True
    End Function
End Class

''' <summary>
''' 5.12.1 スマートアートの図形のサイズを変更
''' </summary>
Public Class Verifier5_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'DiagramPersistLayoutPartsが１つだけであることを確認する
        Dim wPlayoutPartsCount = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count
        ' The same single-part rule applies before any sizes are read.
        If wPlayoutPartsCount <> 1 Then
            Return False
        End If

        Dim wPlayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
        Dim aPlayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()

        If wPlayoutPart Is Nothing Then
            Return False
        End If

        Dim wPShapeTree = wPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()
        If wPShapeTree Is Nothing Then
            Return False
        End If

        Dim aPShapeTree = aPlayoutPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault()

        Dim wShapes = wPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
        Dim aShapes = aPShapeTree.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()

        Dim wcount = wShapes.Count()
        Dim acount = aShapes.Count()

        '図形の数が一致していることを確認する
        If wcount <> acount Then
            Return False
        End If

        ' Shapes are paired by index, and only the first Transform2D found under each shape is
        ' read, so it must exist in both documents.
        For i = 0 To (acount - 1)

            '各図形のサイズを確認
            Dim wXTransform2D = wShapes.ElementAtOrDefault(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault
            ' Extents hold width Cx and height Cy in EMUs, 914400 per inch, and must match
            ' exactly: a width of 914400 against an answer of 914401 fails. The offset, that is
            ' the shape's position, is not compared.
            Dim aXTransform2D = aShapes.ElementAtOrDefault(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault

            '横幅(Cx)が一致していることを確認する
            If Not IsSameVal_OpenXmlSimpleType(wXTransform2D.Extents.Cx, aXTransform2D.Extents.Cx) Then
                Return False
            End If

            '縦幅(Cy)が一致していることを確認する
            If Not IsSameVal_OpenXmlSimpleType(wXTransform2D.Extents.Cy, aXTransform2D.Extents.Cy) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class

''' <summary>
''' 5.13.1 スマートアートの折り返して文字列の後ろを設定
''' </summary>
Public Class Verifier5_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"
    Private Const TargetUniqueId As String = "urn:microsoft.com/office/officeart/2005/8/quickstyle/simple1"

    Protected Overrides Function VerifyInner() As Boolean

        '3段落目にSmartArtオブジェクトが1つだけ存在することをチェック
        Dim gs = WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)()
        ' As in the style check, exactly one diagram graphicData must exist anywhere in the body.
        If gs.Where(Function(g) TargetObjectUri.Equals(g.Uri.Value)).Count <> 1 Then
            Return False
        End If

        'SmartArtオブジェクトの検証
        Dim diagramGraphicData = WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)().
            FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))
        If diagramGraphicData Is Nothing Then
            Return False
        End If

        ' The answer's diagram and anchor are read without null checks, so the answer document
        ' must hold an anchored diagram with simplePos, positionH and positionV children.
        Dim diagramAnswerGraphicData = AnswerDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)().
            FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))

        ' An inline diagram has no Anchor and fails.
        Dim wAnchorObject = diagramGraphicData.Ancestors(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor).FirstOrDefault()

        If wAnchorObject Is Nothing Then
            Return False
        End If

        Dim aAnchorObject = diagramAnswerGraphicData.Ancestors(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor).FirstOrDefault()

        ' SimplePosition is the simplePos child element, and only its X and Y coordinates are
        ' compared below; the anchor's own simplePos attribute is not read.
        Dim wSimplePosition = wAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.SimplePosition).FirstOrDefault

        If wSimplePosition Is Nothing Then
            Return False
        End If

        Dim aSimplePosition = aAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.SimplePosition).FirstOrDefault

        '位置を合わせるオプションが無効であること（SimplePosition.X,SimplePosition.Y)の値が同じことを確認する
        'SimplePosition.X
        If Not IsSameVal_OpenXmlSimpleType(wSimplePosition.X, aSimplePosition.X) Then
            Return False
        End If
        'SimplePosition.Y
        If Not IsSameVal_OpenXmlSimpleType(wSimplePosition.Y, aSimplePosition.Y) Then
            Return False
        End If

        'オブジェクトの配置をしていること(HorizontalPosition.RelativeFrom)が同じことを確認する
        Dim wHorizontalPosition = wAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition).FirstOrDefault()

        If wHorizontalPosition Is Nothing Then
            Return False
        End If

        Dim aHorizontalPosition = aAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition).FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(wHorizontalPosition.RelativeFrom, aHorizontalPosition.RelativeFrom) Then
            Return False
        End If

        'オブジェクトの配置をしていること(VerticalPosition.RelativeFrom)が同じことを確認する
        Dim wVerticalPosition = wAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault()

        If wVerticalPosition Is Nothing Then
            Return False
        End If

        Dim aVerticalPosition = aAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(wVerticalPosition.RelativeFrom, aVerticalPosition.RelativeFrom) Then
            Return False
        End If

        '文字列の後ろ(WrapNone, Anchor.BehindDoc)が同じことを確認する
        Dim wWrapNone = wAnchorObject.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapNone).FirstOrDefault()

        ' A work anchor that carries another wrap element instead of wrapNone fails here.
        If wWrapNone Is Nothing Then
            Return False
        End If

        ' BehindDoc tells behind-text apart from in-front-of-text, both saved with wrapNone.
        If Not IsSameVal_OpenXmlSimpleType(wAnchorObject.BehindDoc, aAnchorObject.BehindDoc) Then
            Return False
        End If

        Return True

    End Function
End Class
