' Compares the document grid line pitch of the work and answer documents through two checks.
' VerifyInner requires the last section properties of the work body, those of the final section,
' to carry a document grid whose line pitch matches the answer's final one. VerifyInnerMistake
' recognises the case where the earlier sections, closed by section-break paragraphs, keep a line
' pitch different from the answer's.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSectionProsDesc = Me.WorkDocument.Body.Descendants(Of SectionProperties)()
        If workSectionProsDesc Is Nothing OrElse workSectionProsDesc.Count = 0 Then
            Return False
        End If
        Dim answerSectionProsDesc = Me.AnswerDocument.Body.Descendants(Of SectionProperties)()

        ' In body order the last section properties belong to the final section, after all
        ' section-break paragraphs.
        Dim workSectionPro As SectionProperties = workSectionProsDesc.LastOrDefault()
        Dim workGrid As DocGrid = workSectionPro.Elements(Of DocGrid)().FirstOrDefault
        If workGrid Is Nothing Then
            Return False
        End If

        Dim answerSectionPro As SectionProperties = answerSectionProsDesc.LastOrDefault()
        Dim answerGrid As DocGrid = answerSectionPro.Elements(Of DocGrid)().FirstOrDefault

        If Not Me.IsSameVal_OpenXmlSimpleType(workGrid.LinePitch, answerGrid.LinePitch) Then
            'mistake, no break paragraph, cause page collapse
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when no earlier section with a document grid has the answer's line pitch; with
    ''' one section, or none with a grid, the loop finds nothing and the result is True. Example:
    ''' earlier pitches 360 and 360 against an answer of 300 give True, while a single earlier 300
    ''' gives False.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSectionProsDesc = Me.WorkDocument.Body.Descendants(Of SectionProperties)()
        If workSectionProsDesc Is Nothing OrElse workSectionProsDesc.Count = 0 Then
            Return False
        End If
        Dim answerSectionProsDesc = Me.AnswerDocument.Body.Descendants(Of SectionProperties)()

        Dim answerSectionPro As SectionProperties = answerSectionProsDesc.LastOrDefault()
        Dim answerGrid As DocGrid = answerSectionPro.Elements(Of DocGrid)().FirstOrDefault

        'mistake checking : all break paragraph line pitch is not same.
        For Each workSectionPro As SectionProperties In workSectionProsDesc
            'except last one
            If workSectionProsDesc.LastOrDefault.Equals(workSectionPro) Then
                Continue For
            End If

            Dim workGrid As DocGrid = workSectionPro.Elements(Of DocGrid)().FirstOrDefault
            If workGrid Is Nothing Then
                Continue For
            End If

            If Me.IsSameVal_OpenXmlSimpleType(workGrid.LinePitch, answerGrid.LinePitch) Then
                'same LinePitch of answer document
                Return False
            End If

        Next

        Return True
    End Function

End Class
