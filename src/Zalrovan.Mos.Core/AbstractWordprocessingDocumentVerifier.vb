' Supplies Word-specific helpers for verifiers that grade a candidate's Word document against an
' answer document. The base-class hooks open files through the WordprocessingDocument wrapper, and
' the typed properties cast the base class's work, answer and practice-answer documents so
' subclasses can read bodies, paragraphs, headers and footers directly. The text helpers flatten
' body paragraphs into strings, the compare helper checks page margins within per-side allowances,
' and the style helper reports whether a style is referenced in the body. Sub-document lookup
' reads the current question file's relationships to find linked files stored beside it.
Imports System.IO
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Every document and manager exposed here is cast to its Word type, so derived verifiers must be
''' given Word documents by the base class.
''' </summary>
Public MustInherit Class AbstractWordprocessingDocumentVerifier
    Inherits AbstractVerifier

#Region "OpenOpenXmlDocument"

    ''' <summary>
    ''' Word verifiers read each file through the WordprocessingDocument wrapper built directly from
    ''' the FileInfo.
    ''' </summary>
    Protected Overrides Function OpenOpenXmlDocument(ByVal file As FileInfo) As OpenXmlDocument
        Return New WordprocessingDocument(file)
    End Function


    ''' <summary>
    ''' Returning Nothing means Word verifiers get no office-library document from this hook.
    ''' </summary>
    Protected Overrides Function OpenOfficeDocument(ByVal file As FileInfo) As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument
        Return Nothing
    End Function

#End Region


#Region "Work"

    '************************************************************
    ' @brief	Word文書の raw document
    ' @return	Word文書の raw document
    '************************************************************
    Protected ReadOnly Property WorkDocument() As WordprocessingDocument
        Get
            Return CType(_workDocument, WordprocessingDocument)
        End Get
    End Property

    '************************************************************
    ' @brief	Word文書の raw answer document
    ' @return	Word文書の raw answer document
    '************************************************************
    Protected ReadOnly Property AnswerDocument() As WordprocessingDocument
        Get
            Return CType(_answerDocument, WordprocessingDocument)
        End Get
    End Property

    '************************************************************
    ' @brief	Word文書の raw answer document
    ' @return	Word文書の raw answer document
    '************************************************************
    Protected ReadOnly Property AnswerDocumentForPractice() As WordprocessingDocument
        Get
            ' The base practice answer document is cast to the Word wrapper, in the same way as
            ' the work and answer documents above.
            Return CType(MyBase.AnswerDocumentForPractice, WordprocessingDocument)
        End Get
    End Property

#End Region
    '************************************************************
    ' @brief	Word文書の office manager
    ' @return	Word文書の office manager
    '************************************************************
    Protected ReadOnly Property WorkOfficeManager() As Word15Manager
        Get
            ' Casts the base office manager to Word15Manager so subclasses can make Word-specific
            ' calls without casting each time.
            Return CType(MyBase.WorkOfficeManager, Word15Manager)
        End Get
    End Property

#Region "Common"

    ''' <summary>
    ''' Collects the text of top-level body paragraphs that come before the first table, one line
    ''' per paragraph; anything from the first table onward is not part of the result.
    ''' </summary>
    Protected Function GetInstructionText(docuemnt As WordprocessingDocument) As String

        Dim body As Body = docuemnt.Body
        Dim sb As New StringBuilder

        For Each element As OpenXmlElement In body.ChildElements
            If TypeOf element Is Table Then
                ' Stopping here leaves out the table and every body element after it, including
                ' later paragraphs.
                Exit For
            End If

            If TypeOf element Is Paragraph Then
                For Each run As Run In element.Elements(Of Run)()
                    ' Only the first Text element of each run is read; further Text elements in
                    ' the same run are not appended.
                    Dim textElement As Text = run.Elements(Of Text)().FirstOrDefault()
                    If textElement IsNot Nothing Then
                        sb.Append(textElement.InnerText)
                    End If
                Next
                ' A newline follows every paragraph, including empty ones, so two empty paragraphs
                ' add two blank lines.
                sb.AppendLine()
            End If
        Next

        Return sb.ToString()

    End Function


    ''' <summary>
    ''' Rebuilds an unknown element as type T by calling T's constructor that takes a single String
    ''' and passing it the element's outer XML; a Nothing element yields the default value of T.
    ''' </summary>
    Protected Function CreateNew(Of T)(unknownElement As OpenXmlUnknownElement) As T

        If unknownElement Is Nothing Then
            Return Nothing
        End If

        Dim types As New List(Of System.Type)
        types.Add(GetType(String))

        Dim constructor As System.Reflection.ConstructorInfo = GetType(T).GetConstructor(types.ToArray())

        Return CType(constructor.Invoke(New Object() {unknownElement.OuterXml}), T)

    End Function


    ''' <summary>
    ''' Finds a file linked from the current question document whose extension equals the requested
    ''' one and whose base name contains the requested base name. For example, "data.xlsx" gives
    ''' "data" and ".xlsx", so a linked "sample_data.xlsx" matches, while "data.XLSX" does not
    ''' because String.Equals compares case-sensitively. The first match in relationship order is
    ''' returned, and Nothing if the name has no base part or no file matches.
    ''' </summary>
    Public Shared Function GetSubDocumentFileInfo(subDocFileName As String) As FileInfo

        Dim targetFileName As String = Path.GetFileNameWithoutExtension(subDocFileName)
        Dim targetExtension As String = Path.GetExtension(subDocFileName)

        If String.IsNullOrEmpty(targetFileName) Then
            Return Nothing
        End If

        ' The linked files are read again from the question file on every call.
        For Each subFile As FileInfo In GetRelFiles(TestManager.Instance.CurrentTestContent.CurrentQuestionFile)

            Dim fileName As String = Path.GetFileNameWithoutExtension(subFile.Name)
            Dim fileExtension As String = Path.GetExtension(subFile.Name)

            If Not String.Equals(fileExtension, targetExtension) Then
                Continue For
            End If

            If Not fileName.Contains(targetFileName) Then
                Continue For
            End If

            Return subFile

        Next

        Return Nothing

    End Function

    <DebuggerStepThrough()>
    Private Shared Function GetRelFiles(workFile As FileInfo) As List(Of FileInfo)
        Dim list As New List(Of FileInfo)
        Using document = New WordprocessingDocument(workFile)
            For i As Integer = 1 To 50
                Try
                    ' Any exception for an id, such as one with no relationship, is swallowed by
                    ' the empty Catch and the loop moves on, so gaps in the numbering are
                    ' tolerated.
                    Dim relativeUri As Uri = document.Document.MainDocumentPart.GetReferenceRelationship(String.Format("rId{0}", i)).Uri
                    Dim relUri As String = relativeUri.OriginalString
                    If relUri.StartsWith("file://") Then
                        Continue For
                    End If

                    Dim media As String = System.IO.Path.Combine(workFile.DirectoryName, relUri)
                    Dim fileInfo As New FileInfo(media)
                    ' Targets that do not exist on disk are left out of the list.
                    If fileInfo.Exists Then
                        list.Add(fileInfo)
                    End If
                Catch ex As Exception

                End Try
            Next
        End Using
        Return list
    End Function

    ''' <summary>
    ''' The id must name a part of the main document that is a header part, since the part is cast
    ''' to HeaderPart.
    ''' </summary>
    Protected Function GetHeader(document As WordprocessingDocument, id As String) As Header
        Return CType(document.Document.MainDocumentPart.GetPartById(id), HeaderPart).Header
    End Function

    ''' <summary>
    ''' The id must name a footer part of the main document, since the part is cast to FooterPart.
    ''' </summary>
    Protected Function GetFooter(document As WordprocessingDocument, id As String) As Footer
        Return CType(document.Document.MainDocumentPart.GetPartById(id), FooterPart).Footer
    End Function

#End Region

#Region "Compare"

    ''' <summary>
    ''' Returns True when both margins are Nothing, or when each side of arg0 lies within the
    ''' matching allowance of arg1 on either side. For example, a top of 1440 against 1500 with
    ''' allowTop 100 passes, because 1440 is neither above 1600 nor below 1400.
    ''' </summary>
    Protected Function ComparePageMargin(arg0 As PageMargin, arg1 As PageMargin, allowTop As Integer, allowBottom As Integer, allowLeft As Integer, allowRight As Integer) As Boolean

        ' A missing arg0 matches only a missing arg1.
        If arg0 Is Nothing Then
            If arg1 Is Nothing Then
                Return True
            Else
                Return False
            End If
        End If

        Dim arg0Top As Integer = arg0.Top.Value
        Dim arg1Top As Integer = arg1.Top.Value

        If arg0Top > arg1Top + allowTop OrElse arg1Top - allowTop > arg0Top Then
            Return False
        End If

        Dim arg0Bottom As Integer = arg0.Bottom.Value
        Dim arg1Bottom As Integer = arg1.Bottom.Value

        If arg0Bottom > arg1Bottom + allowBottom OrElse arg1Bottom - allowBottom > arg0Bottom Then
            Return False
        End If

        ' Left and right are read as UInt32, while top and bottom are read as signed Integer.
        Dim arg0Left As UInt32 = arg0.Left.Value
        Dim arg1Left As UInt32 = arg1.Left.Value

        If arg0Left > arg1Left + allowLeft OrElse arg1Left - allowLeft > arg0Left Then
            Return False
        End If

        Dim arg0Right As UInt32 = arg0.Right.Value
        Dim arg1Right As UInt32 = arg1.Right.Value

        If arg0Right > arg1Right + allowRight OrElse arg1Right - allowRight > arg0Right Then
            Return False
        End If

        Return True

    End Function


#End Region

#Region "Paragraph"

    ''' <summary>
    ''' Joins every Text element of the hyperlink's direct runs; each Break adds a newline after all
    ''' of that run's text rather than at the break's own position.
    ''' </summary>
    Protected Function GetText(hyperlink As Hyperlink) As String

        Dim sb As New StringBuilder

        For Each run As Run In hyperlink.Elements(Of Run)()
            For Each Text As Text In run.Elements(Of Text)()
                sb.Append(Text.Text)
            Next

            For Each br As Break In run.Elements(Of Break)()
                sb.AppendLine()
            Next
        Next

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' 段落から文字列を取得します。
    ''' </summary>
    ''' <param name="paragraph"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetText(paragraph As DocumentFormat.OpenXml.Wordprocessing.Paragraph) As String

        ' Same flattening as the hyperlink overload: every Text of each direct run, then one
        ' newline per Break in that run.
        Dim sb As New StringBuilder

        For Each run As Run In paragraph.Elements(Of Run)()
            For Each Text As Text In run.Elements(Of Text)()
                sb.Append(Text.Text)
            Next

            For Each br As Break In run.Elements(Of Break)()
                sb.AppendLine()
            Next
        Next

        Return sb.ToString()

    End Function


    ''' <summary>
    ''' Works like GetInstructionText but does not stop at tables; table contents are still not
    ''' read, because only direct children of the body are visited.
    ''' </summary>
    Protected Function GetText(docuemnt As WordprocessingDocument) As String

        Dim body As Body = docuemnt.Body
        Dim sb As New StringBuilder

        For Each element As OpenXmlElement In body.ChildElements
            If TypeOf element Is Paragraph Then
                For Each run As Run In element.Elements(Of Run)()
                    Dim textElement As Text = run.Elements(Of Text)().FirstOrDefault()
                    If textElement IsNot Nothing Then
                        sb.Append(textElement.InnerText)
                    End If
                Next
                sb.AppendLine()
            End If
        Next

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Delegates to the wrapper's ParagraphWrapper, which takes the document as well as the
    ''' paragraph to produce its Text.
    ''' </summary>
    Protected Function GetText(document As WordprocessingDocument, paragraph As DocumentFormat.OpenXml.Wordprocessing.Paragraph) As String

        Dim paragraphWrapper As WordprocessingDocument.ParagraphWrapper =
            New WordprocessingDocument.ParagraphWrapper(document, paragraph)

        Return paragraphWrapper.Text

    End Function

#End Region


    ''' <summary>
    ''' Reports whether any paragraph-style or run-style reference in the body names workStyle's id.
    ''' With an exclusion list, references inside a listed paragraph are ignored, while a reference
    ''' with no enclosing paragraph still counts as a use.
    ''' </summary>
    Protected Function IsUsedStyle(document As WordprocessingDocument, workStyle As Style, exclusionParagraphs As List(Of Paragraph)) As Boolean
        If exclusionParagraphs Is Nothing Then
            ' A single matching reference is enough to report the style as used.
            If document.Body.Descendants(Of ParagraphStyleId).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value)).Count <> 0 Then
                Return True
            End If

            If document.Body.Descendants(Of RunStyle).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value)).Count <> 0 Then
                Return True
            End If
        Else
            For Each paragraphStyleId As ParagraphStyleId In document.Body.Descendants(Of ParagraphStyleId).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value))
                Dim paragraph As Paragraph = paragraphStyleId.Ancestors(Of Paragraph).FirstOrDefault
                If paragraph IsNot Nothing AndAlso exclusionParagraphs.Contains(paragraph) Then
                    Continue For
                End If
                Return True
            Next

            ' Run-style references are checked only after no counted paragraph-style reference was
            ' found.
            For Each runStyle As RunStyle In document.Body.Descendants(Of RunStyle).Where(Function(rprs) workStyle.StyleId.Value.Equals(rprs.Val.Value))
                Dim paragraph As Paragraph = runStyle.Ancestors(Of Paragraph).FirstOrDefault
                If paragraph IsNot Nothing AndAlso exclusionParagraphs.Contains(paragraph) Then
                    Continue For
                End If
                Return True
            Next

        End If

        Return False

    End Function

End Class
