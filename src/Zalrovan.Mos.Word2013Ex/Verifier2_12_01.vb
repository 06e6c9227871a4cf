' Checks two things: the work document's second paragraph must carry fixed left and right
' indentation, and a building-blocks template in the roaming building-blocks folder must hold a
' matching entry. That entry must be named QuickPartsName, sit in category CategoryName of the
' document-parts gallery, have the given description, and have a body that copies the work
' document's first two paragraphs. The template is opened read-only inside a Using block, so the
' package is closed on every return path. GetBuildingBlocksInfo builds the template path from
' SettingsWorkerBase.GetRoamingBuildingBlocksPath and is called twice here, each call giving a new
' FileInfo.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_12_01 : Inherits AbstractWordprocessingDocumentVerifier
    Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi2.dotx"
    Private Const QuickPartsName As String = "ツアータイトル"
    Private Const Description As String = "タイトル枠です。発行月を確認してください"
    Private Const CategoryName As String = "全般"
    Protected Overrides Function VerifyInner() As Boolean
        ' Paragraphs are taken by position. The first is compared to the entry only by text, while
        ' the second is also checked for indentation.
        Dim workParagraph As Paragraph = WorkDocument.GetParagraphs(0)
        Dim workPparagraph2 As Paragraph = WorkDocument.GetParagraphs(1)
        Dim pr As ParagraphProperties = workPparagraph2.ParagraphProperties
        ' All four indentation values must match: Left and Right are compared as strings,
        ' LeftChars and RightChars as integers.
        If pr Is Nothing Then
            Return False
        ElseIf pr.Indentation.Left.Value <> "-210" Then
            Return False
        ElseIf pr.Indentation.LeftChars.Value <> -100 Then
            Return False
        ElseIf pr.Indentation.Right.Value <> "-210" Then
            Return False
        ElseIf pr.Indentation.RightChars.Value <> -100 Then
            Return False
        End If

        ' A missing template returns False before Open, which would otherwise throw on a
        ' nonexistent path.
        If Not GetBuildingBlocksInfo().Exists Then
            Return False
        End If

        Using docx As Packaging.WordprocessingDocument = Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo.FullName, False)
            If docx Is Nothing Then
                Return False
            End If
            If docx.MainDocumentPart Is Nothing Then
                Return False
            End If
            If docx.MainDocumentPart.GlossaryDocumentPart Is Nothing Then
                Return False
            End If
            If docx.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing Then
                Return False
            End If
            ' Entries in the glossary part are found by their DocPartName value; only the first
            ' match is examined, so a later entry with the same name is ignored.
            Dim partName As DocPartName = docx.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName).Where(Function(n) n.Val IsNot Nothing AndAlso n.Val.Value = QuickPartsName).FirstOrDefault()
            If partName Is Nothing Then
                Return False
            End If
            ' Category and description sit in the DocPartProperties that contain the name, while
            ' the body sits in the enclosing DocPart.
            Dim pr2 As DocPartProperties = partName.Ancestors(Of DocPartProperties).FirstOrDefault
            If pr2 Is Nothing Then
                Return False
            End If
            Dim cg As Category = pr2.Category
            If cg Is Nothing Then
                Return False
            End If
            If Not CategoryName.Equals(cg.Name.Val.Value) Then
                Return False
            End If
            If Not cg.Gallery.Val.Value = DocPartGalleryValues.DocumentPart Then
                Return False
            End If
            Dim dp As DocPart = partName.Ancestors(Of DocPart).FirstOrDefault
            If dp Is Nothing Then
                Return False
            End If
            If Not Description.Equals(pr2.Description.Val.Value) Then
                Return False
            End If

            Dim ps As IEnumerable(Of Paragraph) = dp.DocPartBody.Elements(Of Paragraph)()
            ' The entry body may hold two or three paragraphs, and a third is accepted only when
            ' it has no child elements. For example, three paragraphs whose last one contains a
            ' run fail.
            If ps.Count = 2 OrElse ps.Count = 3 Then
                ' InnerText comparison ignores formatting and how text is split across runs.
                If Not workParagraph.InnerText.Equals(ps(0).InnerText) Then
                    Return False
                End If
                If Not workPparagraph2.InnerText.Equals(ps(1).InnerText) Then
                    Return False
                End If
                If ps.Count = 3 AndAlso Not ps.LastOrDefault.ChildElements.Count = 0 Then
                    Return False
                End If
            Else
                Return False
            End If
            ' The entry's first body paragraph must carry the same four indentation values
            ' demanded above.
            Dim p As Paragraph = dp.DocPartBody.Elements(Of Paragraph)().FirstOrDefault()
            Dim pr3 As ParagraphProperties = p.ParagraphProperties
            If pr3 Is Nothing Then
                Return False
            ElseIf pr3.Indentation.Left.Value <> "-210" Then
                Return False
            ElseIf pr3.Indentation.LeftChars.Value <> -100 Then
                Return False
            ElseIf pr3.Indentation.Right.Value <> "-210" Then
                Return False
            ElseIf pr3.Indentation.RightChars.Value <> -100 Then
                Return False
            End If
        End Using
        Return True
    End Function


    ''' <summary>
    ''' Exists is read from a fresh FileInfo on each call, so it reflects the file at that moment.
    ''' </summary>
    Friend Shared Function GetBuildingBlocksInfo() As FileInfo
        Return New FileInfo(Path.Combine(SettingsWorkerBase.GetRoamingBuildingBlocksPath.FullName, BuildingBlocksFileName))
    End Function
End Class
