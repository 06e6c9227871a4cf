' Checks that the work document's last section matches the answer document's last section. The
' work side must first pass structural checks: its section properties must share a revision id
' with the last body paragraph, and no other paragraph may share it. The section must also contain
' a document grid and a page size. After that, the margins, grid type, line pitch and page
' orientation are compared with the answer, and the first mismatch or missing work-side element
' returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' セクション設定の検証
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_21_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        '１ページ目のセクション情報の取得
        Dim sectionProps1 = WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault
        If sectionProps1 Is Nothing Then
            Return False
        End If
        Dim paraLast1 = WorkDocument.Body.Elements(Of Paragraph).LastOrDefault
        If paraLast1 Is Nothing Then
            Return False
        End If
        ' The section's RsidR must equal the RsidParagraphAddition of the last top-level body
        ' paragraph, which ties the section break to that paragraph.
        If Not IsSameVal_OpenXmlSimpleType(sectionProps1.RsidR, paraLast1.RsidParagraphAddition) Then
            Return False
        End If
        ' Exactly one top-level paragraph may carry the section's revision id, so both zero
        ' matches and duplicates fail.
        If WorkDocument.Body.Elements(Of Paragraph).Where(
            Function(p) IsSameVal_OpenXmlSimpleType(p.RsidParagraphAddition, sectionProps1.RsidR)
        ).Count <> 1 Then
            Return False
        End If
        Dim docGrid1 = sectionProps1.Descendants(Of DocGrid).FirstOrDefault
        If docGrid1 Is Nothing Then
            Return False
        End If
        Dim sectionOrientation1 = sectionProps1.Elements(Of PageSize).FirstOrDefault
        If sectionOrientation1 Is Nothing Then
            Return False
        End If

        '２ページ目のセクション情報の取得
        Dim sectionProps2 = AnswerDocument.Body.Descendants(Of SectionProperties).LastOrDefault
        Dim docGrid2 = sectionProps2.Descendants(Of DocGrid).FirstOrDefault
        Dim sectionOrientation2 = sectionProps2.Elements(Of PageSize).FirstOrDefault
        ' Both margins come from the last section of each document, which is the same section that
        ' supplies the grid and orientation.
        Dim sectionMargins21 = sectionProps1.Elements(Of PageMargin).FirstOrDefault
        Dim sectionMargins22 = sectionProps2.Elements(Of PageMargin).FirstOrDefault

        '余白が一致するか検証
        If Not ComparePageMargin(sectionMargins21, sectionMargins22,
        0, 0, 0, 0) Then
            Return False
        End If

        '文字数と行数の設定方法が一致するか検証
        If Not IsSameVal_OpenXmlSimpleType(docGrid1.Type, docGrid2.Type) Then
            Return False
        End If
        '行数が一致しているか検証
        If Not IsSameVal_OpenXmlSimpleType(docGrid1.LinePitch, docGrid2.LinePitch) Then
            Return False
        End If
        '用紙の向きが一致しているか検証
        If Not IsSameVal_OpenXmlSimpleType(sectionOrientation1.Orient, sectionOrientation2.Orient) Then
            Return False
        End If

        Return True
    End Function

End Class
