' Verifies that エアーレーション was replaced with エアレーション across the body, the endnotes and the
' footnotes. Body paragraphs are scanned with GetText and notes with their InnerXml, and any
' remaining old spelling fails at once. VerifyInner demands exact counts: two body paragraphs and
' no endnote holding the new spelling. VerifyRealInner only requires that the old spelling is gone
' everywhere and that at least one body paragraph has the new one.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ⑦文書中の「エアーレーション」を「エアレーション」に置換する
''' </summary>
Public Class Verifier5_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const BeforeText As String = "エアーレーション"
    Private Const AfterText As String = "エアレーション"

    ''' <summary>
    ''' Counts are of paragraphs or note elements containing the text, not of occurrences; a
    ''' paragraph with the word twice counts once.
    ''' </summary>
    Private Const AfterDocumentTextCount As Integer = 2
    Private Const AfterEndNotesTextCountReal As Integer = 1
    Private Const AfterEndNotesTextCountPractice As Integer = 0
    Private Const AfterFootNotesTextCount As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        Dim workCount As Integer = 0
        For Each workParagraph In Me.WorkDocument.GetParagraphs
            ' Testing the old spelling first means a paragraph holding both spellings fails rather
            ' than being counted.
            If Me.GetText(workParagraph).Contains(BeforeText) Then
                Return False
            End If
            If Me.GetText(workParagraph).Contains(AfterText) Then
                workCount += 1
            End If
        Next

        If workCount <> AfterDocumentTextCount Then
            Return False
        End If

        ' CountInEndNote returns -1 on the old spelling, so comparing with 0 also rejects
        ' leftovers.
        If Me.CountInEndNote() <> AfterEndNotesTextCountPractice Then
            Return False
        End If

        ' A return of -1 means some footnote still holds the old spelling.
        If Me.CountInFootNote() = -1 Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim endNoteCount As Integer = Me.CountInEndNote()
        If endNoteCount = -1 Then
            Return False
        End If

        Dim footNoteCount As Integer = Me.CountInFootNote()
        If footNoteCount = -1 Then
            Return False
        End If

        Dim workCount As Integer = 0
        For Each workParagraph In Me.WorkDocument.GetParagraphs
            If Me.GetText(workParagraph).Contains(BeforeText) Then
                Return False
            End If
            If Me.GetText(workParagraph).Contains(AfterText) Then
                workCount += 1
            End If
        Next

        If workCount = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns -1 at the first note still holding the old spelling; otherwise returns the number of
    ''' notes containing the new one, for example 1 if a single endnote was fixed.
    ''' </summary>
    Private Function CountInEndNote() As Integer
        Dim count As Integer = 0
        For Each workElement In Me.WorkDocument.GetEndNotes
            ' InnerXml includes markup, so a word split across runs would not match here.
            If workElement.InnerXml.Contains(BeforeText) Then
                Return -1
            End If
            If workElement.InnerXml.Contains(AfterText) Then
                count += 1
            End If
        Next
        Return count
    End Function

    Private Function CountInFootNote() As Integer
        Dim count As Integer = 0
        For Each workElement In Me.WorkDocument.GetFootNotes
            If workElement.InnerXml.Contains(BeforeText) Then
                Return -1
            End If
            If workElement.InnerXml.Contains(AfterText) Then
                count += 1
            End If
        Next
        Return count
    End Function

End Class
