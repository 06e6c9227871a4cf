' Checks that no formatting was left on the document's user endnotes and footnotes: every
' run-properties element in each note must carry a font hint of East Asia. Endnotes are scanned
' first and footnotes second, and one flag is shared by both passes.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier5_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim hidden_flg As Boolean = False

        ' 文末脚注に書式が適用されていないことを確認
        Dim endNoteCollection As IEnumerable(Of Endnote) = _
                    Me.WorkDocument.GetEndNotes().Where(Function(en As Endnote) 1 <= en.Id.Value)

        For Each endNote1 As Endnote In endNoteCollection.Where(Function(en As Endnote) 1 <= en.Id.Value)

            ' The first run properties with any other hint sets the flag. The inner Exit For
            ' leaves the run loop, and the check below it leaves the note loop.
            For Each RunPro As RunProperties In endNote1.Descendants(Of RunProperties)()
                If RunPro.RunFonts.Hint.Value <> FontTypeHintValues.EastAsia Then
                    hidden_flg = True
                    Exit For
                End If
            Next
            If hidden_flg = True Then
                Exit For
            End If

        Next

        ' An endnote failure returns here only in Real mode. In other modes hidden_flg stays
        ' set through the footnote pass, so the final result is still False.
        If Me.Mode = TestMode.Real AndAlso hidden_flg = True Then   '文末脚注
            Return False
        End If

        '### 脚注 ###
        Dim FootNoteCollection As IEnumerable(Of Footnote) = Me.WorkDocument.GetFootNotes()
        ' Footnotes get the same rule, and this pass also stops at its first offending run.
        For Each foot1 As Footnote In FootNoteCollection.Where(Function(fn As Footnote) 1 <= fn.Id.Value)

            For Each RunPro As RunProperties In foot1.Descendants(Of RunProperties)()
                If RunPro.RunFonts.Hint.Value <> FontTypeHintValues.EastAsia Then
                    hidden_flg = True
                    Exit For
                End If
            Next
            If hidden_flg = True Then
                Exit For
            End If

        Next
        ' The flag decides the result, whichever pass set it.
        If hidden_flg = True Then
            Return False
        Else
            Return True
        End If

    End Function
End Class
