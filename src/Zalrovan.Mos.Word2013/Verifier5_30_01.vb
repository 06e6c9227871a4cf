' Checks the document-grid line pitch of the work file's sections against the answer file's last
' section. VerifyInner requires the last section's pitch to match. VerifyInnerMistake passes only
' when no earlier section already carries that pitch, so a pitch applied to earlier sections as
' well as the last one is caught.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_30_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '解答の検証
        '全てのセクションプロパティ検索
        '最後のセクションプロパティを取得する
        Dim workSectionProperties = MyBase.WorkDocument.Body.Descendants(Of SectionProperties)
        ' Descendants lists section properties in document order, so the last one belongs to the
        ' final section; an empty list fails.
        If workSectionProperties Is Nothing OrElse workSectionProperties.Count = 0 Then Return False
        'すべてのセクションプロパティを検索する
        Dim answerSectionProperties = MyBase.AnswerDocument.Body.Descendants(Of SectionProperties)
        'セクションプロパティについて解答ファイルとワークファイルを比較する
        Dim workSectionDocGrid = workSectionProperties.LastOrDefault.Elements(Of DocGrid).FirstOrDefault  '　ワークファイルのセクション情報
        ' A final section without a DocGrid has no line pitch to compare, so it fails.
        If workSectionDocGrid Is Nothing Then Return False
        Dim answerSectionDocGrid = answerSectionProperties.LastOrDefault.Elements(Of DocGrid).FirstOrDefault  '　解答ファイルのセクション情報
        'LinePitchを比較する
        If IsSameVal_OpenXmlSimpleType(workSectionDocGrid.LinePitch, answerSectionDocGrid.LinePitch) = False Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' 設問の内容が誤っていることの検証
    ''' 誤っていれば正、正しければ誤として検証する
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        '解答の検証
        '全てのセクションプロパティ検索
        '最後のセクションプロパティを取得する
        Dim workSectionProperties = MyBase.WorkDocument.Body.Descendants(Of SectionProperties)
        If workSectionProperties Is Nothing OrElse workSectionProperties.Count = 0 Then Return False
        'すべてのセクションプロパティを検索する
        Dim answerSectionProperties = MyBase.AnswerDocument.Body.Descendants(Of SectionProperties)
        'セクションプロパティについて解答ファイルとワークファイルを比較する
        Dim answerSectionDocGrid = answerSectionProperties.LastOrDefault.Elements(Of DocGrid).FirstOrDefault  '　解答ファイルのセクション情報
        'LinePitchを比較する
        For Each sectionProperty In workSectionProperties
            ' This skips the final section itself, leaving only the earlier sections to test.
            If workSectionProperties.LastOrDefault.Equals(sectionProperty) Then
                '最後のセクション情報は誤設定とはみなさない
                Continue For
            End If
            Dim workSectionDocGrid = sectionProperty.Elements(Of DocGrid).FirstOrDefault  '　ワークファイルのセクション情報
            ' Earlier sections without a DocGrid cannot hold the answer's pitch, so they are
            ' skipped.
            If workSectionDocGrid Is Nothing Then
                Continue For
            End If
            ' One earlier match is enough to fail: with answer pitch 291 and earlier pitches 360
            ' and 291, the second returns False, while with 360 and 360 the loop ends and True is
            ' returned.
            If IsSameVal_OpenXmlSimpleType(workSectionDocGrid.LinePitch, answerSectionDocGrid.LinePitch) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
