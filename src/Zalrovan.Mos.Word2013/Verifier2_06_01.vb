' Compares the space-after setting of the Subtitle style, obtained through GetSpacingBetweenLines,
' between work and answer. The check fails when the work document lacks the style, the spacing
' element or the After value.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_06_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim stlWork As Style = Me.WorkDocument.GetStyleByName("Subtitle")
		If stlWork Is Nothing Then
			Return False
		End If
		Dim slbWork As SpacingBetweenLines = Me.WorkDocument.GetSpacingBetweenLines(stlWork)
		If slbWork Is Nothing Then
			Return False
		End If
		Dim stlAnswer As Style = Me.AnswerDocument.GetStyleByName("Subtitle")
		Dim slbAnswer As SpacingBetweenLines = Me.AnswerDocument.GetSpacingBetweenLines(stlAnswer)
		If slbWork.After Is Nothing Then
			Return False
		End If
		' After holds a string value, so the comparison is textual: "200" matches "200".
		Return slbWork.After.Value.Equals(slbAnswer.After.Value)

	End Function

End Class
