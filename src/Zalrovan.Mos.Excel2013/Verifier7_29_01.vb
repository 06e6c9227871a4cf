' Checks the print setup of the 注文数分析 sheet against the answer document. First the print options
' must match. Then the sheet's print-area defined name must have the same text in both documents.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 検定処理.[印刷設定A-3]
''' </summary>
Public Class Verifier7_29_01
    Inherits AbstractSpreadsheetVerifier


#Region "field"


    Private Const TargetSheetName As String = "注文数分析"


    ''' <summary>
    ''' Excel's built-in name for a sheet's print area.
    ''' </summary>
    Private Const TargetDefinedName As String = "_xlnm.Print_Area"

#End Region

#Region "Types"
#End Region

#Region "Verify"

    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndexAtWorkDocument = MyBase.WorkDocument.GetSheetIndex(Verifier7_29_01.TargetSheetName)
        Dim sheetIndexAtAnswerDocument = MyBase.AnswerDocument.GetSheetIndex(Verifier7_29_01.TargetSheetName)

        '「ページ設定が、行見出しと列見出しを印刷するようになっている」を検定する.
        If MyBase.IsSamePrintOptions(sheetIndexAtWorkDocument, sheetIndexAtAnswerDocument, False) = False Then
            Return False
        End If


        Dim definedNamesAtWorkDocument = MyBase.WorkDocument.GetDefinedNames(sheetIndexAtWorkDocument)

        ' Exact, case-sensitive match on the name; Nothing when the sheet has no print area.
        Dim definedNameAtWorkDocument As DefinedName = definedNamesAtWorkDocument.FirstOrDefault(Function(n) n.Name.Value.Equals(Verifier7_29_01.TargetDefinedName))
        Dim definedNamesAtAnswerDocument = MyBase.AnswerDocument.GetDefinedNames(sheetIndexAtAnswerDocument)

        Dim definedNameAtAnswerDocument As DefinedName = definedNamesAtAnswerDocument.FirstOrDefault(Function(n) n.Name.Value.Equals(Verifier7_29_01.TargetDefinedName))

        ' Only the work side is checked for absence; the answer document is expected to define the
        ' area.
        If definedNameAtWorkDocument Is Nothing Then
            Return False
        End If

        '「印刷範囲を、5列目までに設定されている」を検定する.
        If definedNameAtAnswerDocument.InnerText.Equals(definedNameAtWorkDocument.InnerText) = False Then
            Return False
        End If

        Return True

    End Function

#End Region

#Region "検定補助処理"
#End Region

#Region "Declare"

#End Region

End Class
