' Requires the revision display settings from the Office manager's last status: changed properties
' marked by colour only, in blue, with balloon connecting lines off. Track changes must also be
' off, which shows as no TrackRevisions element in the document settings.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier3_25_01
	Inherits AbstractWordprocessingDocumentVerifier
	Private Const wdRevisedPropertiesMarkColorOnly As Integer = 5
	Private Const wdBlue As Integer = 2

	Protected Overrides Function VerifyInner() As Boolean
		If WorkOfficeManager.LastStatus.RevisedPropertiesMark <> wdRevisedPropertiesMarkColorOnly Then Return False
		If WorkOfficeManager.LastStatus.RevisedPropertiesColor <> wdBlue Then Return False
		If WorkOfficeManager.LastStatus.RevisionsBalloonShowConnectingLines <> False Then Return False
		Dim setting As Settings = WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
		If setting Is Nothing Then Return False
		Dim trackingchanges = setting.Elements(Of TrackRevisions).FirstOrDefault
		If trackingchanges IsNot Nothing Then Return False
		Return True
	End Function
End Class
