' Checks that a plain-text content control with the expected text directly follows the first body
' paragraph containing a page break. The scan picks the paragraph, then the next non-bookmark
' element must be an SdtBlock, and then its properties and joined text are checked; any failed
' step returns False.
Imports System.Text
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const SdtText As String = "お城についてあれこれ"

    Protected Overrides Function VerifyInner() As Boolean

        '合致する段落を探す
        Dim paraIndex As Integer = -1
        For i = 0 To WorkDocument.Body.Elements().Count() - 1
            Dim element = WorkDocument.Body.Elements().ElementAtOrDefault(i)
            If TypeOf element Is Paragraph Then
                Dim paraElement = CType(element, Paragraph)
                '改ページを1つだけ含むRunが1つ
                If paraElement.Elements(Of Run)().Where(Function(r)
                    ' A run counts when exactly one of its breaks has Type Page, and the paragraph
                    ' needs exactly one such run; only the first matching paragraph is tried.
                    Return r.Elements(Of Break)().Where(Function(br) br.Type IsNot Nothing AndAlso br.Type.Value = BreakValues.Page).Count() = 1
                End Function).Count() = 1 Then

                    paraIndex = i
                    Exit For
                End If
            End If
        Next


        Dim block As SdtBlock
        If paraIndex = -1 Then

            Return False
        Else
            ' Skip(paraIndex + 1) reuses the index from the same Body.Elements sequence, so
            ' bookmark markers between the paragraph and the control are passed over.
            Dim nextElement = WorkDocument.Body.Elements().Skip(paraIndex + 1).Where(Function(o) TypeOf (o) IsNot BookmarkStart AndAlso TypeOf (o) IsNot BookmarkEnd). _
                            FirstOrDefault()

            If TypeOf nextElement IsNot SdtBlock Then
                Return False
            End If

            block = CType(nextElement, SdtBlock)
        End If


        '入力規則テキストが含まれていることを確認
        Dim sdtProps = block.SdtProperties
        If sdtProps Is Nothing Then
            Return False
        End If

        If sdtProps.Elements(Of SdtContentText)().Count() = 0 Then
            Return False
        End If

        If sdtProps.Elements(Of TemporarySdt)().Count() = 0 Then
            Return False
        End If

        Dim contentBlock = block.SdtContentBlock

        If contentBlock Is Nothing Then
            Return False
        End If

        Dim actualBuilder = New StringBuilder()
        ' Text from runs directly under the block's paragraphs is joined with no separator between
        ' paragraphs, so the control must hold SdtText exactly.
        For Each para In contentBlock.Elements(Of Paragraph)()
            For Each runElem In para.Elements(Of Run)()
                For Each textElem In runElem.Elements(Of Text)()
                    actualBuilder.Append(textElem.Text)

                Next
            Next
        Next

        If Not SdtText.Equals(actualBuilder.ToString()) Then
            Return False
        End If


        Return True
    End Function

End Class
