' Confirms that the target sheet's defined names include three specific name-to-range pairs,
' reading them only through WorkDocument and never comparing against the answer workbook. Each
' expected pair is searched with FirstOrDefault over the sheet's defined names. The first pair
' that is not found makes VerifyInner return False, and any names beyond these three are ignored.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports OpenXmlLibrary

''' <summary>
''' 名前定義が正しく追加されていることを確認します。(確認のみ)
''' </summary>
Public Class Verifier5_16_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' String.Format fills in the sheet and then the range. For example, ("修了テスト成績", "$B$4:$B$23")
    ''' gives "修了テスト成績!$B$4:$B$23", which must equal a defined name's InnerText exactly.
    ''' </summary>
    Private Const DefinedNameFormat As String = "{0}!{1}" 'A1形式の参照範囲

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' 確認するシートに定義されている名前一覧
        Dim definedNames = WorkDocument.GetDefinedNames(sheetIndex)

        ' B4:B23が登録されていることを確認
        If definedNames.FirstOrDefault(
            Function(n)
                ' The name and the range text must match on the same entry, so a correctly named
                ' entry that points elsewhere does not count.
                Return "基礎研修".Equals(n.Name.Value) AndAlso
                    String.Format(DefinedNameFormat, TargetSheetName, "$B$4:$B$23").Equals(n.InnerText)
            End Function) Is Nothing Then
            Return False
        End If

        ' C4:C23が登録されていることを確認
        If definedNames.FirstOrDefault(
            Function(n)
                Return "応用研修".Equals(n.Name.Value) AndAlso
                    String.Format(DefinedNameFormat, TargetSheetName, "$C$4:$C$23").Equals(n.InnerText)
            End Function) Is Nothing Then
            Return False
        End If

        ' A3:G3が登録されていることを確認
        If definedNames.FirstOrDefault(
            Function(n)
                Return "見出し".Equals(n.Name.Value) AndAlso
                    String.Format(DefinedNameFormat, TargetSheetName, "$A$3:$G$3").Equals(n.InnerText)
            End Function) Is Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
