' Passes when the document's keyboard customizations contain an entry with primary key code "0238"
' bound to the macro "PROJECT.NEWMACROS.強調文字". One matching entry is enough.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Word
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Core

Public Class Verifier3_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' This is compared as an exact string against the entry's KeyCodePrimary InnerText.
    ''' </summary>
    Private Const ShortcutKeyCode As String = "0238"
    Private Const MacroName As String = "PROJECT.NEWMACROS.強調文字"

    Protected Overrides Function VerifyInner() As Boolean
        Dim customizationPart As CustomizationPart = WorkDocument.Document.MainDocumentPart.CustomizationPart
        If customizationPart Is Nothing Then
            Return False
        End If

        Dim rootEl As OpenXmlElement = CType(customizationPart, OpenXmlPart).RootElement
        ' The customization part's root is cast to a TemplateCommandGroup to reach its key map
        ' customizations.
        Dim templateCommandGroup As TemplateCommandGroup = CType(rootEl, TemplateCommandGroup)

        Dim keyMapCustomizations As KeyMapCustomizations =
            templateCommandGroup.Elements(Of KeyMapCustomizations).FirstOrDefault()
        ' Entries with another key, or with a key but no macro binding, are skipped instead of
        ' failing, so other shortcuts in the document do not matter.
        For Each keyMapEntry As KeyMapEntry In keyMapCustomizations.Elements(Of KeyMapEntry)()
            If Not ShortcutKeyCode.Equals(keyMapEntry.KeyCodePrimary.InnerText) Then
                Continue For
            End If
            Dim macroKeyboardCuz As MacroKeyboardCustomization = keyMapEntry.MacroKeyboardCustomization
            If macroKeyboardCuz Is Nothing Then
                Continue For
            End If
            ' The macro name must match in full, project and module prefix included.
            If Not MacroName.Equals(macroKeyboardCuz.MacroName.InnerText) Then
                Continue For
            End If
            Return True
        Next
        Return False
    End Function
End Class
