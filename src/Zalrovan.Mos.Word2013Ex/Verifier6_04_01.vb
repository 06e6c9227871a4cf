' Passes only when the last status reported for the work document's Office instance shows all
' markup in the final view, and the document settings contain no TrackRevisions element.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Linq

Public Class Verifier6_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' Both the markup filter and the view option must match exactly; any other setting returns
        ' False.
        If WorkOfficeManager.LastStatus.RevisionsFilterMarkup <> Validation.RevisionsMarkupOption.AllMarkup Then
            Return False
        End If

        If WorkOfficeManager.LastStatus.RevisionsFilterView <> Validation.RevisionsViewOption.FinalView Then
            Return False
        End If

        Dim docSettings As Settings = WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
        If docSettings Is Nothing Then Return False

        Dim revisions As TrackRevisions = docSettings.Elements(Of TrackRevisions).FirstOrDefault()
        ' A TrackRevisions element in the settings turns change tracking on, so finding one fails
        ' the check.
        If Not (revisions Is Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
