Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml

''' <summary>
''' Word2013 2.28.1 テキストボックスが追加されている
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_28_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' ターゲットの段落テキスト
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText As String = "◎主催：中央町商店街事務所"
    ''' <summary>
    ''' 対象のオブジェクトタイプを表す URI
    ''' </summary>
    ''' <remarks></remarks>
    Private Const GraphicDataUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"

    Public Sub New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        Dim tGraphicDatas = WorkDocument.GetGraphicDatas
        Dim tTextBoxInfoGraphicData As DocumentFormat.OpenXml.Drawing.GraphicData = Nothing

        ' Every diagram is visited, so when there are several, the last one in document order is
        ' kept.
        For Each tGraphicData In tGraphicDatas
            If tGraphicData.Uri Is Nothing Then
                Continue For
            End If
            If GraphicDataUri.Equals(tGraphicData.Uri.Value) Then
                tTextBoxInfoGraphicData = tGraphicData

            End If
        Next
        If tTextBoxInfoGraphicData Is Nothing Then
            Return False
        End If
        Dim tTextBoxInfoParagraph = tTextBoxInfoGraphicData.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).FirstOrDefault


        Dim tParagraphs = tTextBoxInfoParagraph.Parent. _
                            Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)()
        Dim tIndex = tParagraphs.IndexOf(tTextBoxInfoParagraph)

        ' Practice mode needs two paragraphs after the diagram's paragraph, and other modes need one.
        ' Example with 10 sibling paragraphs: practice passes up to index 7, other modes up to index
        ' 8.
        Dim tEndOffset = 0
        If Mode = TestMode.Practice Then
            tEndOffset = 0
        Else
            tEndOffset = -1
        End If
        If tIndex > tParagraphs.Count - (3 + tEndOffset) Then
            Return False
        End If

        ' In practice mode the paragraph right after the diagram must be empty; in other modes the
        ' diagram's own paragraph is tested.
        If Not String.IsNullOrEmpty(tParagraphs.ElementAtOrDefault(tIndex + (1 + tEndOffset)).InnerText) Then
            Return False
        End If
        Dim tParagraph = WorkDocument.GetParagraph(TargetText, False, False, True)

        If tParagraph Is Nothing Then
            Return False
        End If
        
        If Mode = TestMode.Practice Then

            ' The target text must sit exactly two paragraphs below the diagram, leaving one empty
            ' paragraph between them.
            If (tIndex + 2) <> tParagraphs.IndexOf(tParagraph) Then
                Return False
            End If
        End If
        Return True
    End Function
End Class
