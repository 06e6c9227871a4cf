' Checks every block-level content control in every footer part. Each control's inner text must
' begin with a PAGE field instruction, a number and a separator, and any control that carries a
' justification must be right-aligned. The result is True only if at least one control had right
' justification, so footers with no content controls fail.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_29_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim isExistJustificationRight As Boolean = False

        For Each foorterPart As FooterPart In Me.WorkDocument.Document.MainDocumentPart.FooterParts
            For Each block As SdtBlock In foorterPart.Footer.Descendants(Of SdtBlock)()
                ' The pattern needs exactly three spaces after PAGE and a literal ' | ' after the
                ' page number, for example PAGE   \* MERGEFORMAT1 | followed by more text.
                If (Not Regex.IsMatch(block.InnerText, "^PAGE   \\\* MERGEFORMAT\d+ \| ")) Then
                    Return False
                End If
                ' Only the first justification inside the control counts; a control with none
                ' neither fails nor sets the flag.
                Dim blockJustification As Justification = block.Descendants(Of Justification)().FirstOrDefault()

                If (blockJustification Is Nothing) Then
                Else
                    ' Val.InnerText gives the attribute's serialized string, which is compared
                    ' with the lowercase value right.
                    If (Not "right".Equals(blockJustification.Val.InnerText)) Then
                        Return False
                    Else
                        isExistJustificationRight = True
                    End If
                End If
            Next
        Next

        Return isExistJustificationRight
    End Function

End Class
