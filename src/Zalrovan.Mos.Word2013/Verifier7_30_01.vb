' VerifyInner compares the footer margin of each section properties element, paired by position,
' between the work and answer bodies and requires both bodies to have the same number of sections.
' VerifyInnerMistake compares the header margin taken from GetSectionProperties, then compares the
' documents' PageMargin values through ComparePageMargin.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_30_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSectionProps As IEnumerable(Of SectionProperties) = Me.WorkDocument.Body.Descendants(Of SectionProperties)()
        Dim ansSectionProps As IEnumerable(Of SectionProperties) = Me.AnswerDocument.Body.Descendants(Of SectionProperties)()

        '改節がある場合は、全ての改節で余白の設定が正しいかを調べる（フッター位置）
        If (workSectionProps.Count() <> ansSectionProps.Count()) Then
            Return False

        ElseIf (workSectionProps.Count() = 0) Then
            'セクションの設定がない場合は不正解
            Return False
        Else
            Dim flag As Boolean = False
            For iSectionProp As Integer = 0 To workSectionProps.Count() - 1
                Dim workSectionProp As SectionProperties = workSectionProps.ElementAtOrDefault(iSectionProp)
                Dim ansSectionProp As SectionProperties = ansSectionProps.ElementAtOrDefault(iSectionProp)

                Dim workPageMargin As PageMargin = workSectionProp.Elements(Of PageMargin)().FirstOrDefault()
                ' A work section without a margin element is skipped rather than failed; flag
                ' records that at least one section was compared, so if every work section lacks
                ' margins the result is False.
                If (workPageMargin Is Nothing) Then
                    Continue For
                End If

                Dim ansPageMargin As PageMargin = ansSectionProp.Elements(Of PageMargin)().FirstOrDefault()

                ' Only the footer distance is compared here; other margins may differ.
                If (Not (IsSameVal_OpenXmlSimpleType(workPageMargin.Footer, ansPageMargin.Footer))) Then
                    Return False
                End If

                flag = True
            Next

            Return flag
        End If
    End Function

    ''' <summary>
    ''' Runs a different check from VerifyInner: the header distance first, then the remaining
    ''' margins with the extra arguments 0, 0, 3, 3 passed to ComparePageMargin.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSectionProps As SectionProperties = WorkDocument.GetSectionProperties()

        Dim workPageMargin As PageMargin = workSectionProps.Elements(Of PageMargin)().FirstOrDefault()

        If (workPageMargin Is Nothing) Then
            Return False
        End If

        Dim ansSectionProps As SectionProperties = AnswerDocument.GetSectionProperties()
        Dim ansPageMargin As PageMargin = ansSectionProps.Elements(Of PageMargin)().FirstOrDefault()

        '過ちの検証では、ヘッダーは０以上一致していること
        If (Not (IsSameVal_OpenXmlSimpleType(workPageMargin.Header, ansPageMargin.Header))) Then
            Return False
        End If

        Dim workPgMargin As PageMargin = Me.WorkDocument.PageMargin
        Dim ansPgMargin As PageMargin = Me.AnswerDocument.PageMargin

        'ヘッダー以外の余白は同じ
        Return ComparePageMargin(workPgMargin, ansPgMargin, 0, 0, 3, 3)

    End Function

End Class
