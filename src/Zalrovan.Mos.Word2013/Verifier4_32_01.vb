' Checks that a hyperlink inside a rectangle text box is still present in the work document and
' still matches the answer document. GetRectangleDrawing picks the same kind of drawing from each
' document. From that drawing, the first text box with visible text is taken and its first
' hyperlink read. Both the link text and the target of the hyperlink relationship it refers to are
' then compared. A missing drawing, text box or hyperlink on the work side gives False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports Wp = DocumentFormat.OpenXml.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports Ap = DocumentFormat.OpenXml.ExtendedProperties
Imports DocumentFormat.OpenXml.Packaging
Imports C = DocumentFormat.OpenXml.Drawing.Charts
Imports Cdr = DocumentFormat.OpenXml.Drawing.ChartDrawing

Public Class Verifier4_32_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' GetRectangleDrawing accepts a drawing only if one of its graphic-data elements carries
    ''' exactly this URI, which marks a drawing group.
    ''' </summary>
    Private Const GraphicDataUri As String = "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup"

    ''' <summary>
    ''' <para>テキストボックスのハイパーリンク設定を解除していないこと。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim hyperlink As Wp.Hyperlink = Nothing
        Dim hyperlink2 As Wp.Hyperlink = Nothing
        Dim hDrawing As Wp.Drawing = _
            GetRectangleDrawing(WorkDocument)
        If hDrawing Is Nothing Then
            Return False
        End If
        Dim asDraw As Wp.Drawing = _
            GetRectangleDrawing(AnswerDocument)

        ' Text boxes whose text is empty or only whitespace are skipped, so an empty box placed
        ' before the filled one does not hide it.
        Dim workTxtbox = _
            hDrawing.Descendants(Of Wp.TextBoxContent)() _
            .Where(Function(t) _
            Not String.IsNullOrWhiteSpace(t.InnerText)).FirstOrDefault()
        If workTxtbox Is Nothing Then
            Return False
        End If

        Dim asTxtbox = _
            asDraw.Descendants(Of Wp.TextBoxContent)() _
            .Where(Function(t) _
            Not String.IsNullOrWhiteSpace(t.InnerText)).FirstOrDefault()
        hyperlink = workTxtbox.Descendants(Of Wp.Hyperlink)().FirstOrDefault()
        If hyperlink Is Nothing Then
            Return False
        End If
        hyperlink2 = asTxtbox.Descendants(Of Wp.Hyperlink)().FirstOrDefault()
        'ハイパーリンクの内容が同じであることを確認
        If Not hyperlink.InnerText.Equals(hyperlink2.InnerText) Then
            Return False
        End If
        '関連しているURIが同じであることを確認
        Dim workRelation As HyperlinkRelationship = _
            WorkDocument.Document.MainDocumentPart _
            .HyperlinkRelationships _
            .Where(Function(h) h.Id = hyperlink.Id.Value) _
            .FirstOrDefault()
        ' The hyperlink's Id is a relationship id, so the target is looked up by that id among the
        ' main part's hyperlink relationships.
        Dim answerRelation As HyperlinkRelationship = _
            AnswerDocument.Document.MainDocumentPart _
            .HyperlinkRelationships _
            .Where(Function(h) h.Id = hyperlink2.Id.Value) _
            .FirstOrDefault()
        ' OriginalString compares the stored target text exactly, without the normalization that
        ' Uri equality would apply.
        If Not workRelation.Uri.OriginalString.Equals(answerRelation.Uri.OriginalString) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Scans the body's drawings in document order. It returns the first drawing that contains, at
    ''' any depth, both a rectangle preset geometry and group graphic data, or Nothing if none
    ''' qualifies.
    ''' </summary>
    Private Function GetRectangleDrawing( _
        ByVal document As Zalrovan.Mos.Core.WordprocessingDocument) _
        As Wp.Drawing
        For Each d In document.Body.Descendants(Of Wp.Drawing)()
            Dim pg = d.Descendants(Of A.PresetGeometry)().Where(Function(p) p.Preset.Value = A.ShapeTypeValues.Rectangle).FirstOrDefault()
            If pg Is Nothing Then
                Continue For
            End If
            Dim graphicData = d.Descendants(Of A.GraphicData)().Where(Function(g) g.Uri IsNot Nothing AndAlso GraphicDataUri.Equals(g.Uri.Value)).FirstOrDefault()
            If graphicData Is Nothing Then
                Continue For
            End If
            Return d
        Next
        Return Nothing
    End Function
End Class
