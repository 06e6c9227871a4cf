' Checks the document grid of the work document against the answer. Page margins must first agree
' through ComparePageMargin, and then the first section's DocGrid must match in type and line
' pitch.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Office2013.Drawing
Imports Wp = DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier5_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>「文字列の間隔」が「15.5pt」であること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workMargin As Wp.PageMargin = WorkDocument.PageMargin
        Dim answerMargin As Wp.PageMargin = AnswerDocument.PageMargin
        If Not ComparePageMargin(workMargin, answerMargin, 0, 0, 0, 0) Then
            Return False
        End If

        ' FirstOrDefault takes the first sectPr in document order, which in a single-section
        ' document is the body-level one. The work section is used here without a Nothing check.
        Dim workSectionProperty As Wp.SectionProperties = _
            WorkDocument.Body.Descendants(Of Wp.SectionProperties)().FirstOrDefault()

        Dim workDocGrid As Wp.DocGrid = workSectionProperty.Descendants(Of Wp.DocGrid)().FirstOrDefault()
        If workDocGrid Is Nothing Then
            Return False
        End If
        Dim aswSectionProperty As Wp.SectionProperties = _
                AnswerDocument.Body.Descendants(Of Wp.SectionProperties)().FirstOrDefault()
        Dim aswDocGrid As Wp.DocGrid = aswSectionProperty.Descendants(Of Wp.DocGrid)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.DocGridValues))( _
        workDocGrid.Type, aswDocGrid.Type) Then
            Return False
        End If
        ' LinePitch is stored in twentieths of a point, so a 15.5 pt pitch is stored as 310.
        If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)( _
        workDocGrid.LinePitch, aswDocGrid.LinePitch) Then
            Return False
        End If

        Return True
    End Function

End Class
