' Renders a share button page for the embedded browser. The button's data is XML-serialized to a
' string, transformed by an XSLT stylesheet held in resources, written to a UTF-8 file, and then
' loaded into ButtonWebBrowser from that file. The public Navigate is the entry point, and it
' calls ToXml and then the private overload in that order.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class BrowserButton

#Region "列挙型 --------------------------------------------------------------------------------------------------------------------"
  Public Enum ButtonType
    Twitter = 0
    Facebook = 1
  End Enum
#End Region

#Region "overridable members -------------------------------------------------------------------------------------------------------"
  Public Sub Navigate(ByVal data As TwitterData)
    Dim dataText As String = ToXml(data)
    Call Me.Navigate(dataText, My.Resources.TwitterButton, FileUtility.GetTwitterButtonFileInfo())
  End Sub
#End Region

#Region "private members -----------------------------------------------------------------------------------------------------------------"
  Private Sub Navigate(ByVal dataText As String, ByVal format As String, ByVal output As FileInfo)

    ' The data string is parsed once into a read-only XPathDocument, which XslCompiledTransform
    ' can query efficiently.
    Dim dataDocument As XPathDocument = New XPathDocument(XmlReader.Create(New StringReader(dataText)))
    Using reader As XmlReader = XmlReader.Create(New StringReader(format))
      Dim transformer As New XslCompiledTransform
      Call transformer.Load(reader, Nothing, Nothing)
      Using writer As New XmlTextWriter(output.FullName, Encoding.UTF8)
        Call transformer.Transform(dataDocument, writer)
        Call writer.Close()
      End Using
      ' Navigation happens only after the writer's Using block has closed the file, so the browser
      ' reads the complete transformed output.
      Call Me.ButtonWebBrowser.Navigate(output.FullName)
    End Using

  End Sub

  Private Function ToXml(ByVal data As Object) As String

    Dim document As New XmlDocument
    Dim serializer As New XmlSerializer(data.GetType)
    Using stream As New MemoryStream
      Call serializer.Serialize(stream, data)
      ' Serializing leaves the position at the end of the stream, so it is rewound to let Load
      ' read the document from the first byte.
      stream.Position = 0
      Call document.Load(stream)
      Call stream.Close()
    End Using
    Return document.InnerXml

  End Function
#End Region

#Region "classes -------------------------------------------------------------------------------------------------------------------------"
  ''' <summary>
  ''' XmlSerializer writes each public field as a child element named after the field, and these
  ''' elements are what the stylesheet receives.
  ''' </summary>
  <Serializable()>
  Public Class TwitterData

    Public Href As String

    Public ClassName As String

    Public DataUrl As String

    Public DataText As String

    Public DataLang As String

  End Class
#End Region

End Class
