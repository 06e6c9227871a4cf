' Passes when the work document's page margins match the answer document's. It also requires that
' the document grid of the first section has the same type and line pitch as the answer's.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 上余白,下余白,左余白,右余白の比較
        Dim workPageMargin As PageMargin = WorkDocument.PageMargin
        Dim answerPageMargin As PageMargin = AnswerDocument.PageMargin
        If Not ComparePageMargin(workPageMargin, answerPageMargin, 0, 0, 0, 0) Then
            Return False
        End If

        ' 最初のセクションのグリッド設定を取得
        Dim workSectionPpr As SectionProperties = WorkDocument.Body _
            .Descendants(Of SectionProperties).FirstOrDefault
        Dim workDocGrid As DocGrid = workSectionPpr _
            .Descendants(Of DocGrid).FirstOrDefault
        ' A work section without a docGrid fails rather than being treated as a default grid.
        If workDocGrid Is Nothing Then
            Return False
        End If
        ' 回答例のグリッド設定を取得
        Dim ansSectionPpr As SectionProperties = _
            AnswerDocument.Body.Descendants(Of SectionProperties).FirstOrDefault
        Dim ansDocGrid As DocGrid = ansSectionPpr.Descendants(Of DocGrid).FirstOrDefault
        ' グリッドの種類
        If Not IsSameVal_OpenXmlSimpleType(workDocGrid.Type, ansDocGrid.Type) Then
            Return False
        End If
        ' 行送り
        If Not IsSameVal_OpenXmlSimpleType(workDocGrid.LinePitch, ansDocGrid.LinePitch) Then
            Return False
        End If

        Return True
    End Function

End Class
