' Shows a printable report for one test result. The result row and data set are turned into a
' report data set, serialized to XML and run through ReportDocument.xslt into an HTML file. The
' embedded browser then displays that file. TestResult and DataSource must be set before LoadData.
' Printing rebuilds the report first, so the typed name appears on it, and wraps the print dialog
' in the page-setup worker's initialize and finalize calls.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class PrintReportPanel
    ''' <summary>
    ''' Set by the Navigated handler and reset before each navigation, so ApplyTestResult can wait
    ''' for it.
    ''' </summary>
    Private _isNavigated As Boolean = False

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
        SendToBack()
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        ' いったん、テスト結果とレポートの表示を更新します
        ApplyTestResult(TestResult)

        Dim settingWorker As New PageSetupSettingsWorker
        Try
            settingWorker.InitializeSettings()
            DocumentWebBrowser.ShowPrintDialog()
        Finally
            ' In Finally, so page settings are finalized even if the dialog throws.
            settingWorker.FinalizeSettings()
        End Try
        If SaveNameCheckBox.Checked Then
            ' Saved after the dialog returns, since ShowPrintDialog gives no result to check.
            SettingUtility.Instance.UserName = NameTextBox.Text
        End If
    End Sub

    Private Sub DocumentWebBrowser_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles DocumentWebBrowser.Navigated
        _isNavigated = True
    End Sub

    Property TestResult As MosDataSet.TestResultRow
    Property DataSource As MosDataSet

    Sub LoadData()
        ' ユーザー名をロードする
        NameTextBox.Text = SettingUtility.Instance.UserName

        ' テスト結果をレポート印刷用に描画する為のプロパティをセットする

        ApplyTestResult(TestResult)
    End Sub

    Private Sub ApplyTestResult(testResult As MosDataSet.TestResultRow)
        ' With no row, the browser keeps whatever it last showed.
        If testResult Is Nothing Then Exit Sub

        Dim reportDocumentFileInfo = MakeTestResultReport(testResult)

        _isNavigated = False

        DocumentWebBrowser.Navigate(reportDocumentFileInfo.FullName)

        Dim msecCounter As Integer
        Do While Not _isNavigated
            Thread.Sleep(100)
            msecCounter += 100

            ' DoEvents lets the Navigated event run while this loop is still on the UI thread.
            Application.DoEvents()

            ' Polls every 100 ms. After 51 polls the counter reaches 5100 and the wait ends even
            ' without Navigated.
            If 5000 < msecCounter Then
                _isNavigated = True
            End If
        Loop
    End Sub


    Private Function MakeTestResultReport(testResult As MosDataSet.TestResultRow) As FileInfo
        ' NameTextBox.Text is read at build time, which is why printing rebuilds the report.
        Using reportDataSet As DataSet = DataSetUtility.NewReportDataSet(DataSource, testResult, NameTextBox.Text)

            Dim xpathDoc As New XPathDocument(XmlReader.Create(New StringReader(reportDataSet.GetXml)))

            Dim xsltFileInfo = FileUtility.GetSourceFileInfo("ReportDocument.xslt")
            Dim xslTransform As New XslCompiledTransform
            ' The stylesheet is reloaded on every call, so edits to the file take effect on the
            ' next build.
            xslTransform.Load(xsltFileInfo.FullName)

            Dim reportDocumentFileInfo = FileUtility.GetReportDocumentFileInfo()
            ' 印刷用レポートの書式に従ったHTMLを作成する
            Using w As New XmlTextWriter(reportDocumentFileInfo.FullName, Encoding.UTF8)
                xslTransform.Transform(xpathDoc, w)
                w.Close()
            End Using
            Return reportDocumentFileInfo
        End Using
    End Function


    Public Event ReportPrinted(ByVal sender As Object, ByVal e As EventArgs)

End Class
