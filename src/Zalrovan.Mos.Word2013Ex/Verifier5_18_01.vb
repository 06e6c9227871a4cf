' Checks the alternative-text titles of two drawings in the work document, each found by its
' DocProperties Name. Each lookup takes the first DocProperties in the body with a matching Name,
' and the check returns False at the first title that differs.
Imports System
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing

Public Class Verifier5_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const DocPropertieName1 As String = "図 9"
    Private Const DocPropertieTitle1 As String = "手長エビのイラスト"

    Private Const DocPropertieName2 As String = "図 5"
    Private Const DocPropertieTitle2 As String = "ウキの種類"

    Protected Overrides Function VerifyInner() As Boolean
        '作業対象の設定
        Dim workDocProp As DocProperties = WorkDocument.Body.Descendants(Of DocProperties)().FirstOrDefault(Function(docpr) DocPropertieName1.Equals(CType(docpr.Name, String)))
        If Not DocPropertieTitle1.Equals(workDocProp.Title.Value) Then
            Return False
        End If
        Dim workDocProp2 As DocProperties = WorkDocument.Body.Descendants(Of DocProperties)().FirstOrDefault(Function(docpr) DocPropertieName2.Equals(CType(docpr.Name, String)))
        If Not DocPropertieTitle2.Equals(workDocProp2.Title.Value) Then
            Return False
        End If

        Return True
    End Function

End Class
