' Checks the last section's default header and footer. The header must carry a TITLE field, either
' as a complex field code or as a simple field in its first paragraph, and the footer must carry a
' STYLEREF field split into the expected pieces. The footer label text is required only in
' Practice mode.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Spaces are stripped here and from each field code before comparing, so " TITLE \*
    ''' MERGEFORMAT " and "TITLE   \* MERGEFORMAT" both reduce to "TITLE\*MERGEFORMAT".
    ''' </summary>
    Private ReadOnly HeaderInstr As String = "TITLE   \* MERGEFORMAT".Replace(" ", String.Empty)

    Protected Overrides Function VerifyInner() As Boolean
            'ヘッダー・フッターが設定されていること
        Dim sectionProp = WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault()

        Dim headerRef = sectionProp.Elements(Of HeaderReference).FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default)
        Dim footerRef = sectionProp.Elements(Of FooterReference).FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default)

        Dim headerElem = GetHeader(WorkDocument, headerRef.Id.Value)

            '"TITLE \* MERGEFORMAT"のインストラクションが見つからない場合
            If headerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) Me.HeaderInstr.Equals(instr.Text.Replace(" ", String.Empty))) Is Nothing Then
                Dim simpleFld = headerElem.Elements(Of Paragraph)().FirstOrDefault(). _
                                Elements(Of SimpleField)().FirstOrDefault()
                If simpleFld Is Nothing Then

                    Return False
                End If

                Dim instr2 = simpleFld.Instruction

                '"TITLE \* mergeformat"が設定されていること
                If Not HeaderInstr.Equals(instr2.ToString().Replace(" ", String.Empty)) Then

                    Return False
                End If
            End If

            Dim footerElem = GetFooter(WorkDocument, footerRef.Id.Value)

            ' The text "番号" is required in the footer only in Practice mode.
            If Me.Mode = TestMode.Practice Then

                If footerElem.Descendants(Of Text)().FirstOrDefault(Function(t) "番号".Equals(t.Text.Trim())) Is Nothing Then

                    Return False
                End If

            End If


            ' The three pieces are matched exactly, anywhere in the footer and in any order.
            ' Joined they read STYLEREF  "見出し 1"  \* MERGEFORMAT, and unlike the header check, no
            ' spaces are ignored.
            If footerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) "STYLEREF  """.Equals(instr.Text)) Is Nothing Then

                Return False
            End If


            If footerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) "見出し".Equals(instr.Text)) Is Nothing Then

                Return False
            End If

            If footerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) " 1""  \* MERGEFORMAT".Equals(instr.Text)) Is Nothing Then

                Return False
            End If

            Return True


    End Function
End Class
