' Checks the paragraph found by TargetText for a wavy top border and a condensed paragraph mark.
' The border must use the automatic colour, have a spacing of 1, a size of 12 and the DoubleWave
' or Wave style, and the mark's character scale must be 80.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier3_24_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetText As String = "※切り取ってお使いください"
	Private ReadOnly BorderValues As New List(Of DocumentFormat.OpenXml.Wordprocessing.BorderValues) From {
		DocumentFormat.OpenXml.Wordprocessing.BorderValues.DoubleWave,
		DocumentFormat.OpenXml.Wordprocessing.BorderValues.Wave
	}

	Protected Overrides Function VerifyInner() As Boolean
		Dim Paragraph2 As Paragraph = WorkDocument.GetParagraph(TargetText, False, True, True)
		If Paragraph2 Is Nothing Then Return False

		Dim pp2 = Paragraph2.ParagraphProperties
		Dim ppb2 = pp2.ParagraphBorders
		Dim tpbPara2 = ppb2.TopBorder
		If Not "auto".Equals(tpbPara2.Color.Value) Then Return False 'wdAuto
		If tpbPara2.Space.Value <> 1 Then Return False
		' WordprocessingML gives border size in eighths of a point, so 12 is a 1.5 point line.
		If tpbPara2.Size.Value <> 12 Then Return False
		If Not BorderValues.Contains(tpbPara2.Val.Value) Then Return False

		Dim rp = pp2.ParagraphMarkRunProperties
		Dim sc2 = rp.Elements(Of CharacterScale).FirstOrDefault
		If sc2.Val.Value <> 80 Then Return False

		Return True
	End Function
End Class
