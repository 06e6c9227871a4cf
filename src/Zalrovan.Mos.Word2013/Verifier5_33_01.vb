' Passes only when the named macro appears in the work office manager's last status and the first
' Text element whose whole text equals the target word is formatted as required. Its run must be
' bold, must not be italic, and must carry an emphasis mark of type comma. The macro check comes
' first, so the document body is read only after it succeeds.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_33_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 対象のマクロ名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetMacroName As String = "傍点強調"

    ''' <summary>
    ''' 対象のテキスト
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText As String = "動体視力"

    Protected Overrides Function VerifyInner() As Boolean

        If Not WorkOfficeManager.LastStatus.MacroNames.Contains(TargetMacroName) Then
            Return False
        End If

        Dim targetTexts = WorkDocument.Body.Descendants(Of Text)()
        ' Equality is on the whole text element, so the word split across runs or surrounded by
        ' other characters does not match.
        Dim matchedTexts = targetTexts.Where(Function(t) TargetText.Equals(t.InnerText))
        Dim targetText1 As Text = matchedTexts.FirstOrDefault()
        If IsNothing(targetText1) Then
            Return False
        End If


        Dim targetR As Run = targetText1.Parent
        Dim targetRProperty As RunProperties = targetR.RunProperties
        If IsNothing(targetRProperty) Then
            Return False
        End If

        ' 太字
        If targetRProperty.Elements(Of Bold).Count() = 0 Then
            Return False
        End If

        ' イタリック
        If targetRProperty.Elements(Of Italic).Count() <> 0 Then
            ' Any Italic element in the run properties fails the check, whatever its value.
            Return False
        End If

        ' 傍点
        '※傍点：見た目は下線だが、設定は強調点や丸などの強調文字
        Dim targetREmphasis As Emphasis = targetRProperty.Emphasis
        If IsNothing(targetREmphasis) Then
            Return False
        End If

        ' Emphasis is present but only the comma mark type is accepted; dot, circle and other
        ' marks fail.
        If Not targetREmphasis.Val.Value = EmphasisMarkValues.Comma Then
            Return False
        End If

        Return True

    End Function

End Class
