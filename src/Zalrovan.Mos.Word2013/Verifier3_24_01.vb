' Checks the formatting of the candidate's only table against the answer's first table. It
' compares the applied table style by name, along with the header-row and total-row style options.
' It then requires the heading row to repeat on each page. That is marked by a header element in
' the first row's properties, and the element must be absent from every other row.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-24-01の検定クラス
''' </summary>
Public Class Verifier3_24_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検定
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '表は1個
        If WorkDocument.GetTables().Count <> 1 Then
            Return False
        End If

        Dim workTable As Table = WorkDocument.GetTables().ElementAtOrDefault(0)
        Dim answerTable As Table = AnswerDocument.GetTables().ElementAtOrDefault(0)

        'プロパティ
        Dim workTableProperties As TableProperties = workTable.Elements(Of TableProperties)().FirstOrDefault()
        If workTableProperties Is Nothing Then
            Return False
        End If
        Dim answerTabeleProperties As TableProperties = answerTable.Elements(Of TableProperties)().FirstOrDefault()

        'スタイル
        Dim workTableStyle As TableStyle = workTableProperties.TableStyle
        If workTableStyle Is Nothing Then
            Return False
        End If
        Dim answerTableStyle As TableStyle = answerTabeleProperties.TableStyle

        ' Each table's style reference is resolved through GetStyle to a style definition, and the
        ' two styles are compared by name.
        Dim workStyle As Style = WorkDocument.GetStyle(workTableStyle, Nothing)
        Dim answerStyle As Style = AnswerDocument.GetStyle(answerTableStyle, Nothing)

        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleName, answerStyle.StyleName) Then
            Return False
        End If

        '表のスタイルオプション
        Dim workTableLook As TableLook = workTableProperties.TableLook
        If workTableLook Is Nothing Then
            Return False
        End If
        ' Only the first-row and last-row options are compared; the column and banding options are
        ' not checked.
        Dim answerTableLook As TableLook = answerTabeleProperties.TableLook

        '先頭行強調
        If Not IsSameVal_OpenXmlSimpleType(workTableLook.FirstRow, answerTableLook.FirstRow) Then
            Return False
        End If
        '最終行強調
        If Not IsSameVal_OpenXmlSimpleType(workTableLook.LastRow, answerTableLook.LastRow) Then
            Return False
        End If

        '行数が2行以上であることを確認
        Dim workTableRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        ' A single-row table fails because repeating a heading row needs at least one row after
        ' it.
        If workTableRows.Count() <= 1 Then
            Return False
        End If
        For Each workTableRow As TableRow In workTableRows
            Dim workTableRowPorperties As TableRowProperties = workTableRow.TableRowProperties
            If workTableRows.IndexOf(workTableRow) = 0 Then
                '1行目の場合は、繰り返し指定がされていること
                If workTableRowPorperties Is Nothing Then
                    Return False
                End If
                If workTableRowPorperties.Elements(Of TableHeader)().FirstOrDefault() Is Nothing Then
                    Return False
                End If
            Else
                '1行目以外の場合は、繰り返し指定がされていないこと
                If workTableRowPorperties Is Nothing Then
                    ' A later row with no properties cannot carry the header marker, so it passes
                    ' without further checks.
                    Continue For
                End If
                If Not workTableRowPorperties.Elements(Of TableHeader)().FirstOrDefault() Is Nothing Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function
End Class
