' Checks the default header of the first section in the body for a block content control that
' holds a picture and a shop name. The header is resolved by relationship id through GetHeader,
' from the section's default HeaderReference, and only the first SdtBlock in it is examined. The
' control's properties must carry an explicit Lock set to Unlocked. Its content must hold exactly
' two runs: the first carries the picture and the last carries the text. Any missing element or
' mismatch returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingPictures = DocumentFormat.OpenXml.Drawing.Pictures
Imports WordDrawing = DocumentFormat.OpenXml.Wordprocessing.Drawing

''' <summary>
''' [3.16]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)ヘッダーにフィールドコントロールのドキュメントパーツ ギャラリー 参照行が追加され、挿入されていること
''' (2)時代の画像（二足スニーカー.jpg）が挿入されていること
''' (3)「Word Shoes ONLINE STORE」が挿入されていること
''' 　　文字列の前後状態は任意のため、「Word Shoes ONLINE STORE」が含まれていたらTrue
''' </summary>
Public Class Verifier3_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const PictureName As String = "142737.jpg"
    Private Const TextRunText As String = "Word Shoes ONLINE STORE"

    Protected Overrides Function VerifyInner() As Boolean
        Dim sectPr As SectionProperties = WorkDocument.Body.Descendants(Of SectionProperties)().FirstOrDefault()
        ' Only a reference of type Default is accepted, so first-page and even-page header
        ' references are ignored.
        Dim headerRef As HeaderReference = sectPr.Elements(Of HeaderReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.[Default])
        Dim headerPart As Header = GetHeader(WorkDocument, headerRef.Id.Value)

        '(1)ヘッダーにフィールドコントロールのドキュメントパーツ ギャラリー 参照行が追加され、挿入されていること
        Dim sdt As SdtBlock = headerPart.Descendants(Of SdtBlock)().FirstOrDefault()
        If Nothing Is sdt Then
            Return False
        End If

        Dim sdtPr As SdtProperties = sdt.SdtProperties
        If Nothing Is sdtPr Then
            Return False
        End If

        Dim lockVal As Lock = sdtPr.Elements(Of Lock)().FirstOrDefault()
        ' An absent Lock also fails, so a control with no lock setting does not count as unlocked.
        If Nothing Is lockVal Then
            Return False
        End If
        If lockVal.Val.Value <> LockingValues.Unlocked Then
            Return False
        End If

        Dim sdtContent As SdtContentBlock = sdt.Elements(Of SdtContentBlock)().FirstOrDefault()
        If Nothing Is sdtContent Then
            Return False
        End If

        ' Descendants counts runs at any depth inside the content, so runs nested in inner
        ' elements also count toward the required two.
        If sdtContent.Descendants(Of Run)().Count() <> 2 Then
            Return False
        End If

        Dim firstRun As Run = sdtContent.Descendants(Of Run).FirstOrDefault()

        '(2)時代の画像（二足スニーカー.jpg）が挿入されていること
        If firstRun.Descendants(Of WordDrawing)().Count() <> 1 Then
            Return False
        End If

        Dim drawingElement As WordDrawing = firstRun.Elements(Of WordDrawing)().FirstOrDefault()
        Dim pic As DrawingPictures.Picture = drawingElement.Descendants(Of DrawingPictures.Picture)().FirstOrDefault()
        If Nothing Is pic Then
            Return False
        End If
        Dim nvPicPr As DrawingPictures.NonVisualDrawingProperties = pic.Descendants(Of DrawingPictures.NonVisualDrawingProperties)().FirstOrDefault()
        If Nothing Is nvPicPr Then
            Return False
        End If
        ' The picture is identified by its non-visual description containing PictureName as a
        ' substring, not by its image relationship.
        If Not nvPicPr.Description.Value.Contains(PictureName) Then
            Return False
        End If

        ' Only the first Text element of the last run is read, and it must contain the shop
        ' name.
        Dim otherRun As Run = sdtContent.Descendants(Of Run).LastOrDefault()

        '(3)「Word Shoes ONLINE STORE」が挿入されていること
        If Not otherRun.Elements(Of Text).FirstOrDefault().Text.Contains(TextRunText) Then
            Return False
        End If

        Return True
    End Function

End Class
