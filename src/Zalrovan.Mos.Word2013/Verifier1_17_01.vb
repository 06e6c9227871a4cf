' Checks that a heading, its long body paragraph and the next heading appear as three consecutive
' paragraphs with exactly these InnerText values. It uses the same contiguous scan as the other
' sequence verifiers.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private ReadOnly Property TargetTexts As New List(Of String) From {"トマトの栄養素",
                                          "トマトの代表的な成分リコピンには、非常に大きな抗酸化力があり、老化を防いだり、皮膚を若々しく保ったり、ガンや動脈硬化などの予防効果などの多くの働きが注目されています。また、代謝を上げ、内臓脂肪が体内に蓄積されることを防ぐダイエット効果もあるといわれています。リコピンはカルテノイドの一種で、赤色の濃いものほど多く含まれます。生食よりもトマト加工品のほうがリコピンの吸収が高いことがわかっています。リコピンは熱に強いので、油で炒めたりすると、より吸収率が高まります。",
                                          "脂溶性ビタミン"}

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs = WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim isRunning As Boolean = False
        For Each para As Wordprocessing.Paragraph In paragraphs
            ' A match advances index. A mismatch after partial progress restarts from the first
            ' entry, beginning with the next paragraph.
            If TargetTexts(index).Equals(para.InnerText) Then
                index += 1
                isRunning = True
            ElseIf isRunning Then
                index = 0
                isRunning = False
            End If

            ' Returns on the last match, so index never reaches past the three-item list.
            If index = TargetTexts.Count Then Return True
        Next
        Return False
    End Function
End Class
