' Reads Excel.officeUI from the directory given by FileUtility. It passes only when an mso:control
' element whose idQ is mso:PrintPreviewAndPrint has visible set to the exact string true. A
' missing file, a document with no root, or no such control all fail.
Imports System.IO
Imports System.Xml
Imports Zalrovan.Mos.Core

''' <summary>リボンから印刷プレビュー画面の起動ボタンを追加するVerifier</summary>
Public Class Verifier1_36_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '        ===================================================
        ' ミス：リボンを更新していない.
        '        ===================================================
        Dim officeUiFile As FileInfo = New FileInfo(Path.Combine(FileUtility.GetOfficeUiSettingsDirectory().FullName, "Excel.officeUI"))

        If Not officeUiFile.Exists Then

            Return False
        End If

        Dim xmlDoc As XmlDocument = New XmlDocument()
        ' With XmlResolver set to Nothing, the loader does not fetch any external resources the
        ' file refers to.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(officeUiFile.FullName)

        Dim root As XmlElement = xmlDoc.DocumentElement

        '        =============================
        ' ミス：入力データ(Officeファイル)が不正
        '        =============================
        If root Is Nothing Then

            Return False
        End If

        ' GetElementsByTagName matches the qualified name literally, including the mso prefix.
        For Each control As XmlElement In root.GetElementsByTagName("mso:control")

            If control.GetAttribute("idQ") = "mso:PrintPreviewAndPrint" Then

                ' Only the first control with that idQ decides the result, and the comparison is
                ' case-sensitive, so True or 1 fails.
                Return "true".Equals(control.GetAttribute("visible"))
            End If
        Next

        '        ===================================
        ' ミス：「印刷プレビューと印刷」がない.
        '        ===================================
        Return False

    End Function
End Class
