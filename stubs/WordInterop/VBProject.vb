' Stand-in for the VBA project of a Word template as Word's object model hands it out
' (Microsoft.Vbe.Interop: VBProject, VBComponents, VBComponent, CodeModule), which can't be had
' here. The modules and their code are read from the template file: its VBA project part
' (word/vbaProject.bin) is a compound file laid out as the VBA file format (MS-OVBA) describes.
Imports System.Text
Imports DocumentFormat.OpenXml.Packaging
Imports OpenMcdf

Namespace Microsoft.Vbe.Interop

    ''' <summary>
    ''' The VBA project of a template file.
    ''' </summary>
    Public Class VBProject

        Private ReadOnly _fileName As String

        Friend Sub New(fileName As String)
            _fileName = fileName
        End Sub

        ''' <summary>The modules of the project; none when the file is missing or holds no VBA project.</summary>
        Public ReadOnly Property VBComponents As VBComponents
            Get
                Dim components As New VBComponents()
                If Not File.Exists(_fileName) Then
                    Return components
                End If
                Using template As WordprocessingDocument = WordprocessingDocument.Open(_fileName, False)
                    Dim part As VbaProjectPart = template.MainDocumentPart?.VbaProjectPart
                    If part IsNot Nothing Then
                        Using stream As Stream = part.GetStream(), root As RootStorage = RootStorage.Open(ReadAll(stream))
                            ReadModules(root.OpenStorage("VBA"), components)
                        End Using
                    End If
                End Using
                Return components
            End Get
        End Property

        ''' <summary>
        ''' Reads the modules the VBA storage's dir stream names (MS-OVBA 2.3.4.2): the project's code
        ''' page (PROJECTCODEPAGE), then for each module its stream (MODULESTREAMNAME) and where its
        ''' compressed source starts in it (MODULEOFFSET).
        ''' </summary>
        Private Shared Sub ReadModules(vba As Storage, components As VBComponents)
            Dim dir As Byte() = Decompress(ReadAll(vba.OpenStream("dir")).ToArray(), 0)
            Dim codePage As Encoding = Encoding.Default
            Dim streamName As String = Nothing
            Dim position As Integer = 0
            While position + 6 <= dir.Length
                ' Record: Id (2), Size (4), then Size bytes; PROJECTVERSION gives 4 and has 6
                Dim id As Integer = BitConverter.ToUInt16(dir, position)
                Dim size As Integer = If(id = &H9, 6, BitConverter.ToInt32(dir, position + 2))
                Dim dataStart As Integer = position + 6
                Select Case id
                    Case &H3 ' PROJECTCODEPAGE
                        codePage = Encoding.GetEncoding(BitConverter.ToUInt16(dir, dataStart))
                    Case &H32 ' MODULESTREAMNAME, Unicode
                        streamName = Encoding.Unicode.GetString(dir, dataStart, size)
                    Case &H31 ' MODULEOFFSET
                        Dim source As Byte() = Decompress(ReadAll(vba.OpenStream(streamName)).ToArray(), BitConverter.ToInt32(dir, dataStart))
                        components.Add(New VBComponent(New CodeModule(codePage.GetString(source))))
                End Select
                position = dataStart + size
            End While
        End Sub

        Private Shared Function ReadAll(stream As Stream) As MemoryStream
            Dim buffer As New MemoryStream()
            Using stream
                stream.CopyTo(buffer)
            End Using
            buffer.Position = 0
            Return buffer
        End Function

        ''' <summary>
        ''' Decompresses the CompressedContainer that starts at offset (MS-OVBA 2.4.1.3): a signature
        ''' byte, then chunks, each a header and either 4096 raw bytes or token sequences, where a
        ''' flag byte tells for each of the next eight tokens a literal byte or a copy token.
        ''' </summary>
        Private Shared Function Decompress(data As Byte(), offset As Integer) As Byte()
            Dim output As New List(Of Byte)
            Dim position As Integer = offset + 1
            While position + 2 <= data.Length
                ' CompressedChunkHeader: chunk size - 3 in bits 0-11, compressed flag in bit 15
                Dim header As Integer = BitConverter.ToUInt16(data, position)
                Dim chunkEnd As Integer = Math.Min(position + (header And &HFFF) + 3, data.Length)
                Dim chunkStart As Integer = output.Count
                position += 2
                If (header And &H8000) = 0 Then
                    output.AddRange(data.Skip(position).Take(4096))
                    position += 4096
                    Continue While
                End If
                While position < chunkEnd
                    Dim flags As Integer = data(position)
                    position += 1
                    For bit As Integer = 0 To 7
                        If position >= chunkEnd Then
                            Exit For
                        End If
                        If (flags >> bit And 1) = 0 Then
                            output.Add(data(position))
                            position += 1
                        Else
                            ' CopyToken: the offset takes as many high bits as the chunk's output so far needs (at least 4)
                            Dim token As Integer = BitConverter.ToUInt16(data, position)
                            position += 2
                            Dim bitCount As Integer = 4
                            While (1 << bitCount) < output.Count - chunkStart
                                bitCount += 1
                            End While
                            Dim copyFrom As Integer = output.Count - ((token >> (16 - bitCount)) + 1)
                            For i As Integer = 0 To (token And (&HFFFF >> bitCount)) + 2
                                output.Add(output(copyFrom + i))
                            Next
                        End If
                    Next
                End While
            End While
            Return output.ToArray()
        End Function

    End Class

    ''' <summary>The modules of a VBA project.</summary>
    Public Class VBComponents
        Inherits List(Of VBComponent)
    End Class

    ''' <summary>A module of a VBA project.</summary>
    Public Class VBComponent

        Friend Sub New(codeModule As CodeModule)
            Me.CodeModule = codeModule
        End Sub

        ''' <summary>The module's code.</summary>
        Public ReadOnly Property CodeModule As CodeModule

    End Class

    ''' <summary>
    ''' The code of a module as the code window shows it: the source without its Attribute lines.
    ''' </summary>
    Public Class CodeModule

        Private ReadOnly _lines As String()

        Friend Sub New(source As String)
            _lines = source.TrimEnd(ChrW(13), ChrW(10)).Split({vbCrLf}, StringSplitOptions.None).Where(Function(line) Not line.StartsWith("Attribute ")).ToArray()
        End Sub

        ''' <summary>The number of lines.</summary>
        Public ReadOnly Property CountOfLines As Integer
            Get
                Return _lines.Length
            End Get
        End Property

        ''' <summary>Count lines from StartLine (1-based), joined by line breaks.</summary>
        Public ReadOnly Property Lines(StartLine As Integer, Count As Integer) As String
            Get
                Return String.Join(vbCrLf, _lines.Skip(StartLine - 1).Take(Count))
            End Get
        End Property

    End Class

End Namespace
