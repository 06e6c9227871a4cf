' VerifyInner compares the document-specific Quick Access Toolbar entry for spelling and grammar
' in the work and answer documents. It uses GetSpellingAndGrammar, which walks from the
' customization part down to the control clone and returns False at any missing level.
' VerifyInnerMistake reads the user-level Word.officeUI file from the Office UI settings directory
' and requires that the same control is not shown there. IsNeedMistakeCheckAtReal returns True.
Imports System.IO
Imports System.Xml
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_31_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
		Get
			Return True
		End Get
	End Property

	Protected Overrides Function VerifyInner() As Boolean

		' Each missing level yields False, so two documents that both lack the customization
		' compare as equal and pass.
		Return Me.GetSpellingAndGrammar(Me.WorkDocument) = Me.GetSpellingAndGrammar(Me.AnswerDocument)
	End Function

	Protected Overrides Function VerifyInnerMistake() As Boolean

		Dim officeUiFileName As String = "Word.officeUI"
		Dim dir As DirectoryInfo = FileUtility.GetOfficeUiSettingsDirectory()
		Dim info As New FileInfo(IO.Path.Combine(dir.FullName, officeUiFileName))
		' With no officeUI file there is no user-level toolbar setting to object to, so the
		' mistake check passes.
		If Not info.Exists Then
			Return True
		End If

		Dim doc As New XmlDocument()
		' Setting XmlResolver to Nothing stops external resources referenced by the file from
		' being resolved while it loads.
		doc.XmlResolver = Nothing
		doc.Load(info.FullName)

		Dim root As XmlElement = doc.DocumentElement
		If root Is Nothing Then
			Return False
		End If

		' The first control whose idQ matches decides the result. It passes only when visible is
		' the exact string false; a missing attribute reads as an empty string and fails.
		For Each element As XmlElement In root.GetElementsByTagName("mso:control")
			If element.GetAttribute("idQ") = "mso:SpellingAndGrammar" Then
				Return "false".Equals(element.GetAttribute("visible"))
			End If
		Next

		Return True

	End Function

	Private Function GetSpellingAndGrammar(ByVal document As Core.WordprocessingDocument) As Boolean

		Dim customizationsPart As QuickAccessToolbarCustomizationsPart = document.Document.QuickAccessToolbarCustomizationsPart
		If customizationsPart Is Nothing Then
			Return False
		End If
		Dim cu As CustomUI = customizationsPart.CustomUI
		If cu Is Nothing Then
			Return False
		End If
		Dim ribbonElement As Ribbon = cu.Ribbon
		If ribbonElement Is Nothing Then
			Return False
		End If
		Dim toolbar As QuickAccessToolbar = ribbonElement.QuickAccessToolbar
		If toolbar Is Nothing Then
			Return False
		End If
		Dim docControls As DocumentSpecificQuickAccessToolbarControls = toolbar.DocumentSpecificQuickAccessToolbarControls
		If docControls Is Nothing Then
			Return False
		End If

		Dim controlClone As QuickAccessToolbarControlClone = docControls.Descendants(Of QuickAccessToolbarControlClone).Where(Function(c As QuickAccessToolbarControlClone) CStr(c.IdQ) = "mso:SpellingAndGrammar").FirstOrDefault()
		If controlClone Is Nothing Then
			Return False
		End If
		' The result is the clone's visibility flag, so a control that is present but hidden also
		' returns False.
		Return controlClone.Visible.Value

	End Function

End Class
