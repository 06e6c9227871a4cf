' Passes when the VBA supplementary data of the work document lists a macro whose full name equals
' MacroName, compared exactly and case-sensitively.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Office.Word

''' <summary>
''' 4-6 フォントの拡大強調を実行する
''' </summary>
Public Class Verifier4_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MacroName As String = "PROJECT.NEWMACROS.フォントの拡大強調"

    Protected Overrides Function VerifyInner() As Boolean
        'マクロ(フォントの拡大強調)が存在する
        Dim vbaSuppData = WorkDocument.Document.MainDocumentPart.VbaProjectPart.VbaDataPart.VbaSuppData
        Dim existMacro = False
        ' The loop scans every entry without exiting early. One matching entry is enough, and
        ' duplicates do no harm.
        For Each macroData As Mcd In vbaSuppData.Mcds
            If MacroName.Equals(macroData.MacroName.Value) Then
                'マクロが存在する
                existMacro = True
            End If
        Next
        Return existMacro
    End Function

End Class
