' Stands in for Internet Explorer's printing of the WebBrowser control's page, which can't be had
' here: under Mono, WebBrowser.ShowPrintDialog is not implemented. Where the platform has the print
' dialog it is used as it is. Otherwise this shows the system print dialog for the page last
' navigated to and prints the page's text within the margins of Internet Explorer's page setup
' (HKCU\Software\Microsoft\Internet Explorer\PageSetup, in inches), as Internet Explorer does. With
' no printer installed it says so and prints nothing.
Imports Microsoft.Win32

Namespace InternetExplorer

    ''' <summary>
    ''' The WebBrowser control with Internet Explorer's print dialog.
    ''' </summary>
    Public Class WebBrowser
        Inherits System.Windows.Forms.WebBrowser

        Private Const NoPrinterMessage As String = "プリンターがインストールされていません。印刷するには、プリンターをインストールしてください。"

        Private _pagePath As String

        ''' <summary>Navigates to the page, and keeps its path for printing.</summary>
        Public Shadows Sub Navigate(urlString As String)
            _pagePath = urlString
            MyBase.Navigate(urlString)
        End Sub

        ''' <summary>Shows the print dialog for the page and prints it when the user confirms.</summary>
        Public Shadows Sub ShowPrintDialog()
            Try
                MyBase.ShowPrintDialog()
            Catch ex As NotImplementedException
                Try
                    Using document As New PageDocument(_pagePath), dialog As New PrintDialog() With {.Document = document, .UseEXDialog = True}
                        If dialog.ShowDialog(Me) = DialogResult.OK Then
                            document.Print()
                        End If
                    End Using
                Catch noPrinter As InvalidPrinterException
                    ' As Internet Explorer does, the user is told that no printer is installed.
                    MessageBox.Show(Me, NoPrinterMessage, DocumentTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' The text of a page (the program's pages are XHTML): one line for each heading, paragraph,
    ''' list item and table row, printed within the page setup's margins.
    ''' </summary>
    Public Class PageDocument
        Inherits PrintDocument

        Private Const PageSetupKey As String = "Software\Microsoft\Internet Explorer\PageSetup"
        Private Shared ReadOnly LineElements As String() = {"h1", "h2", "h3", "p", "li", "tr"}

        Private ReadOnly _lines As List(Of String)
        Private _nextLine As Integer

        Public Sub New(pagePath As String)
            Dim page As XDocument = XDocument.Load(pagePath)
            _lines = page.Descendants().Where(Function(element) LineElements.Contains(element.Name.LocalName)).
                Select(Function(element) String.Join(" ", element.DescendantNodes().OfType(Of XText)().Select(Function(text) text.Value.Trim()).Where(Function(text) text.Length > 0))).ToList()
            DocumentName = page.Descendants().Where(Function(element) element.Name.LocalName = "title").Select(Function(element) element.Value).FirstOrDefault()
            Using pageSetup As RegistryKey = Registry.CurrentUser.OpenSubKey(PageSetupKey)
                DefaultPageSettings.Margins = New Margins(Hundredths(pageSetup, "margin_left"), Hundredths(pageSetup, "margin_right"), Hundredths(pageSetup, "margin_top"), Hundredths(pageSetup, "margin_bottom"))
            End Using
        End Sub

        ''' <summary>A page setup margin (inches) in hundredths of an inch; 0.75 inch where none is set.</summary>
        Private Shared Function Hundredths(pageSetup As RegistryKey, name As String) As Integer
            Dim value As Object = If(pageSetup Is Nothing, Nothing, pageSetup.GetValue(name))
            Return CInt(If(value Is Nothing, 0.75D, Decimal.Parse(CStr(value), Globalization.CultureInfo.InvariantCulture)) * 100)
        End Function

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            _nextLine = 0
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Using font As New Font(FontFamily.GenericSansSerif, 10)
                Dim top As Single = e.MarginBounds.Top
                While _nextLine < _lines.Count AndAlso top + font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                    e.Graphics.DrawString(_lines(_nextLine), font, Brushes.Black, e.MarginBounds.Left, top)
                    top += font.GetHeight(e.Graphics)
                    _nextLine += 1
                End While
            End Using
            e.HasMorePages = _nextLine < _lines.Count
        End Sub

    End Class

End Namespace
