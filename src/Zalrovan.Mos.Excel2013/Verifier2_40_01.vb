' Compares the workbook's document properties against the answer workbook. VerifyInner requires
' Title and Subject to match, and VerifyInnerMistake requires six further properties to be empty.
' Each check returns False at the first mismatch, so no later property is read once one fails.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier2_40_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workTitle As String = Me.WorkOfficeDocument.Properties.Title
        Dim ansTitle As String = Me.AnswerOfficeDocument.Properties.Title
        ' A Nothing work title fails even when the answer title is also Nothing, and String.Equals
        ' is ordinal and case-sensitive, so "Sales" against "sales" fails.
        If workTitle Is Nothing OrElse Not workTitle.Equals(ansTitle) Then Return False

        Dim workSubject As String = Me.WorkOfficeDocument.Properties.Subject
        Dim ansSubject As String = Me.AnswerOfficeDocument.Properties.Subject
        If workSubject Is Nothing OrElse Not workSubject.Equals(ansSubject) Then Return False

        Return True
    End Function
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim workKeywords As String = Me.WorkOfficeDocument.Properties.Keywords
        ' Nothing and empty are treated alike here, and any non-empty value, even a single space,
        ' makes the result False.
        If Not String.IsNullOrEmpty(workKeywords) Then Return False

        Dim workComments As String = Me.WorkOfficeDocument.Properties.Comments
        If Not String.IsNullOrEmpty(workComments) Then Return False

        Dim workStatus As String = Me.WorkOfficeDocument.Properties.Status
        If Not String.IsNullOrEmpty(workStatus) Then Return False

        Dim workCategory As String = Me.WorkOfficeDocument.Properties.Category
        If Not String.IsNullOrEmpty(workCategory) Then Return False

        ' The hyperlink base is read from the spreadsheet wrapper rather than the Properties
        ' object, but it is held to the same empty rule.
        Dim workHyperlinkBases As String = Me.WorkDocument.GetHyperlinkBase
        If Not String.IsNullOrEmpty(workHyperlinkBases) Then Return False

        Dim workCompany As String = Me.WorkOfficeDocument.Properties.Company
        If Not String.IsNullOrEmpty(workCompany) Then Return False

        Return True
    End Function

End Class
