' Checks that the candidate's single table has the same preferred width as the answer's first
' table, comparing both the width value and its unit type.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-23-01の検定クラス
''' </summary>
Public Class Verifier3_23_01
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
        ' A table without properties or a width element has no preferred width, so it fails.
        If workTableProperties Is Nothing Then
            Return False
        End If
        Dim answerTabeleProperties As TableProperties = answerTable.Elements(Of TableProperties)().FirstOrDefault()

        '幅
        Dim workTableWidth As TableWidth = workTableProperties.TableWidth
        If workTableWidth Is Nothing Then
            Return False
        End If
        Dim answerTableWidth As TableWidth = answerTabeleProperties.TableWidth
        If Not IsSameVal_OpenXmlSimpleType(workTableWidth.Width, answerTableWidth.Width) Then
            Return False
        End If
        ' Width and type are checked separately because the number only has meaning with its unit.
        ' With type pct, a width of 5000 means full width in fiftieths of a percent, while 5000
        ' with type dxa is a fixed size in twips.
        If Not IsSameVal_OpenXmlSimpleType(workTableWidth.Type, answerTableWidth.Type) Then
            Return False
        End If

        Return True
    End Function
End Class
