' Checks the document properties of the work file. VerifyInner requires the title and the subject
' to be present and to equal the answer document's values. VerifyInnerMistake requires every other
' property it reads to be null or empty: keywords, comments, status, category, company and the
' hyperlink base. Each method returns False at the first property that breaks its rule.
Imports Zalrovan.Mos.Core

''' <summary>
''' 検定処理.[その他のプロパティー]
''' </summary>
Public Class Verifier7_34_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"

#End Region

#Region "Types"

#End Region

#Region "Verify"

    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean


        'プロパティのタイトル
        Dim titleAtWorkDocument As String = Me.WorkOfficeDocument.Properties.Title
        Dim titleAtAnswerDocument As String = Me.AnswerOfficeDocument.Properties.Title


        '2.8修正.20130802.追加された「その他のプロパティ」タイトルが誤っている.
        If titleAtWorkDocument Is Nothing Then
            Return False
        End If
        ' Ordinal, case-sensitive comparison, so a title differing only in case fails.
        If titleAtWorkDocument.Equals(titleAtAnswerDocument) = False Then
            Return False
        End If
        '2.8修正.20130802.追加された「その他のプロパティ」タイトルが誤っている.


        'プロパティの件名
        Dim subjectAtWorkDocument As String = Me.WorkOfficeDocument.Properties.Subject
        Dim subjectAtAnswerDocument As String = Me.AnswerOfficeDocument.Properties.Subject

        '「その他のプロパティが追加されている」を検定する.

        '2.8修正.20130802.追加された「その他のプロパティ」の件名が未設定である.
        If subjectAtWorkDocument Is Nothing Then
            Return False
        End If
        If subjectAtWorkDocument.Equals(subjectAtAnswerDocument) = False Then
            Return False
        End If
        '2.8修正.20130802.追加された「その他のプロパティ」の件名が未設定である.


        Return True
    End Function

    ''' <summary>
    ''' みっつめの検定処理を行う.
    ''' <br/>ふたつめの検定処理で、不備が混じった箇所に不備が見つかるように検定する.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean



        Dim keywordsAtWorkDocument As String = Me.WorkOfficeDocument.Properties.Keywords

        '「KeyWordが設定されていない事及び、KeyWordプロパティを編集可能な編集ボックスにする.」を検定する.
        If String.IsNullOrEmpty(keywordsAtWorkDocument) = False Then
            Return False
        End If
        '2.1追加.20121030
        Dim commentWorkDoc As String = Me.WorkOfficeDocument.Properties.Comments
        If String.IsNullOrEmpty(commentWorkDoc) = False Then
            Return False
        End If

        Dim statusWorkDoc As String = Me.WorkOfficeDocument.Properties.Status
        If String.IsNullOrEmpty(statusWorkDoc) = False Then
            Return False
        End If

        '2.16追加 2015/02/12 from
        Dim categoryWorkDoc As String = Me.WorkOfficeDocument.Properties.Category
        If String.IsNullOrEmpty(categoryWorkDoc) = False Then
            Return False
        End If
        '2.16追加 2015/02/12 to

        '2.16追加 2015/03/31 from
        Dim hyperlinkBase = Me.WorkDocument.GetHyperlinkBase()
        If String.IsNullOrEmpty(hyperlinkBase) = False Then
            Return False
        End If
        '2.17 2015/05/27 追加 from
        Dim companyWorkDoc = Me.WorkOfficeDocument.Properties.Company
        If String.IsNullOrEmpty(companyWorkDoc) = False Then
            Return False
        End If
        '2.17 2015/05/27 追加 to


        Return True
    End Function
#End Region

#Region "検定補助処理"

#End Region

#Region "Declare"

#End Region

End Class
