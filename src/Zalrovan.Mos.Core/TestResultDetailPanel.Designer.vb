<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestResultDetailPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ResultReportTabLabel = New Zalrovan.Mos.Core.TabLabel()
        Me.SectionTabLabel = New Zalrovan.Mos.Core.TabLabel()
        Me.ResultReportPanel = New Zalrovan.Mos.Core.ReportPanel()
        Me.ResultSectionPanel = New Zalrovan.Mos.Core.SectionPanel()
        Me.SuspendLayout()
        '
        'ResultReportTabLabel
        '
        Me.ResultReportTabLabel.BackColor = System.Drawing.Color.White
        Me.ResultReportTabLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResultReportTabLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultReportTabLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ResultReportTabLabel.Location = New System.Drawing.Point(20, 8)
        Me.ResultReportTabLabel.Name = "ResultReportTabLabel"
        Me.ResultReportTabLabel.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ResultReportTabLabel.Size = New System.Drawing.Size(190, 34)
        Me.ResultReportTabLabel.TabIndex = 0
        Me.ResultReportTabLabel.Text = "結果レポート"
        Me.ResultReportTabLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SectionTabLabel
        '
        Me.SectionTabLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.SectionTabLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SectionTabLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SectionTabLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SectionTabLabel.Location = New System.Drawing.Point(210, 8)
        Me.SectionTabLabel.Name = "SectionTabLabel"
        Me.SectionTabLabel.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.SectionTabLabel.Size = New System.Drawing.Size(190, 34)
        Me.SectionTabLabel.TabIndex = 1
        Me.SectionTabLabel.Text = "分野別の結果"
        Me.SectionTabLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ResultReportPanel
        '
        Me.ResultReportPanel.BackColor = System.Drawing.Color.White
        Me.ResultReportPanel.DataSource = Nothing
        Me.ResultReportPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultReportPanel.Location = New System.Drawing.Point(0, 42)
        Me.ResultReportPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ResultReportPanel.Name = "ResultReportPanel"
        Me.ResultReportPanel.Size = New System.Drawing.Size(763, 730)
        Me.ResultReportPanel.TabIndex = 2
        Me.ResultReportPanel.TestResultId = 0
        '
        'ResultSectionPanel
        '
        Me.ResultSectionPanel.BackColor = System.Drawing.Color.White
        Me.ResultSectionPanel.DataSource = Nothing
        Me.ResultSectionPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultSectionPanel.Location = New System.Drawing.Point(0, 42)
        Me.ResultSectionPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.ResultSectionPanel.Name = "ResultSectionPanel"
        Me.ResultSectionPanel.Size = New System.Drawing.Size(763, 597)
        Me.ResultSectionPanel.TabIndex = 3
        Me.ResultSectionPanel.TestResultId = 0
        '
        'TestResultDetailPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ResultSectionPanel)
        Me.Controls.Add(Me.ResultReportPanel)
        Me.Controls.Add(Me.SectionTabLabel)
        Me.Controls.Add(Me.ResultReportTabLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "TestResultDetailPanel"
        Me.Size = New System.Drawing.Size(763, 662)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ResultReportTabLabel As Zalrovan.Mos.Core.TabLabel
    Friend WithEvents SectionTabLabel As Zalrovan.Mos.Core.TabLabel
    Friend WithEvents ResultReportPanel As Zalrovan.Mos.Core.ReportPanel
    Friend WithEvents ResultSectionPanel As Zalrovan.Mos.Core.SectionPanel
End Class
