' Compares the color scheme name of the theme in the work document with the one in the answer. The
' work document must have a theme and theme elements, otherwise the check fails.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_04_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim work As Theme = Me.WorkDocument.Document.MainDocumentPart.ThemePart.Theme
		If work Is Nothing Then
			Return False
		End If
		Dim workEle As ThemeElements = work.ThemeElements
		If workEle Is Nothing Then
			Return False
		End If
		Dim answer As Theme = Me.AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
		Dim ansEle As ThemeElements = answer.ThemeElements
		' Only the ColorScheme Name attribute is compared; the individual colors in the scheme are
		' not.
		If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workEle.ColorScheme.Name, ansEle.ColorScheme.Name) Then
			Return False
		End If

		Return True
	End Function

End Class
