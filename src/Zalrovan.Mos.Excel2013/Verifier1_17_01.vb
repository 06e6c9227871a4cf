' Checks that the workbook defines the answer's named ranges 支店名 and 年間売上金額 with the same
' references. VerifyInner goes through the answer's defined names and skips any that DefinedNames
' does not list. For each listed name it looks for a work name with the same name and the same
' reference, once GetReference has dropped the sheet prefix. Extra work names are ignored.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier1_17_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The list is built on first read and then shared by all instances.
    ''' </summary>
    Private Shared ReadOnly Property DefinedNames As List(Of String)
        Get
            If _definedNames Is Nothing Then
                _definedNames = New List(Of String)
                _definedNames.Add("支店名")
                _definedNames.Add("年間売上金額")
            End If
            Return _definedNames
        End Get
    End Property
    Private Shared _definedNames As List(Of String)

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'ユーザー解答済みの場合、および未解答の場合をチェックする。
        Dim names As IEnumerable(Of DefinedName) = WorkDocument.GetDefinedNames(0)
        Dim answerNames As IEnumerable(Of DefinedName) = AnswerDocument.GetDefinedNames(0)
        If names Is Nothing Then
            Return False
        End If
        For Each answerDefinedName As DefinedName In answerNames
            If Not (DefinedNames.Contains(answerDefinedName.Name.InnerText)) Then
                Continue For
            End If


            Dim isOK As Boolean = False
            Dim definedNameValue As String = GetReference(answerDefinedName.InnerText)

            For Each workName As DefinedName In names
                Dim workDefinedNameValue As String = GetReference(workName.InnerText)
                If workDefinedNameValue.Equals(definedNameValue) _
                    AndAlso workName.Name.InnerText.Equals(answerDefinedName.Name.InnerText) Then
                    isOK = True
                    Exit For
                End If
            Next

            ' A listed answer name with no matching work name fails the whole check at once.
            If Not isOK Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns the second part when the value is split on '!', so "Sheet1!$A$2:$A$8" gives
    ''' "$A$2:$A$8", and a value with no '!' comes back unchanged.
    ''' </summary>
    Private Function GetReference(ByVal definedNameValue As String) As String
        Dim values As String() = definedNameValue.Split("!"C)
        If values.Count = 1 Then
            Return definedNameValue
        End If
        Return values(1)
    End Function
End Class
