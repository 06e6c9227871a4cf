' Checks that the name 国名 is defined with the exact reference text 優勝記録!$G$5:$G$33. The defined
' names returned for the sheet are searched for the first one named 国名. A missing name, or any
' difference in its reference text, fails the check.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 名前の定義 1
''' 「優勝記録」シートのG5:G33の範囲を、「国名」という名前で定義しなければならない。
''' </summary>
Public Class Verifier6_07_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

    ''' <summary>
    ''' 定義名
    ''' </summary>
    Private Const ExpectedDefineName As String = "国名"

    ''' <summary>
    ''' 定義名に対するセル範囲
    ''' </summary>
    Private Const ExpectedDefinedNameArea As String = "優勝記録!$G$5:$G$33"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)

        ' 必須シートがない場合は不正解とする
        If sheetIndex < 0 Then
            Return False
        End If

        Dim definitions As IEnumerable(Of DefinedName) = Me.WorkDocument.GetDefinedNames(sheetIndex)
        ' String.Equals is ordinal and case-sensitive, so the name must match character for
        ' character. FirstOrDefault yields Nothing when no name matches.
        Dim targetDefinedName As DefinedName = definitions.FirstOrDefault(Function(n) n.Name.Value.Equals(ExpectedDefineName))

        ' 定義されていない場合
        If targetDefinedName Is Nothing Then
            Return False
        End If

        ' 範囲が異なると不正解
        If Not targetDefinedName.InnerText.Equals(ExpectedDefinedNameArea) Then
            Return False
        End If
        Return True
    End Function

End Class
