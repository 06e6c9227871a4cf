' Reads Word's settings from the registry as a byte array and requires the byte at a fixed offset
' to hold a fixed expected value; no document content is examined.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml

Public Class Verifier4_35_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>[編集記録を記録する]が解除されていること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Const TrackRevisionFlag As Integer = 908

        Dim bArray As Byte() = _
            WordRegistry(Of Byte()).Settings.GetValueByRegistry()

        Dim answer As Byte = 155

        If bArray(TrackRevisionFlag) <> answer Then
            Return False
        End If
        Return True
    End Function

End Class
