<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XMLValidate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XMLValidate))
        Me.lblXsd = New System.Windows.Forms.Label()
        Me.btnBrowseXml = New System.Windows.Forms.Button()
        Me.txtXml = New System.Windows.Forms.TextBox()
        Me.lblXml = New System.Windows.Forms.Label()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.cmbXsd = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSaveLog = New System.Windows.Forms.Button()
        Me.grpHeaderInfo = New System.Windows.Forms.GroupBox()
        Me.txtNumberSampled = New System.Windows.Forms.TextBox()
        Me.txtSampleYear = New System.Windows.Forms.TextBox()
        Me.txtSampleMonth = New System.Windows.Forms.TextBox()
        Me.txtCCN = New System.Windows.Forms.TextBox()
        Me.chkDSRS = New System.Windows.Forms.CheckBox()
        Me.lblNumberSampled = New System.Windows.Forms.Label()
        Me.lblSampleYear = New System.Windows.Forms.Label()
        Me.lblSampleMonth = New System.Windows.Forms.Label()
        Me.lblCCN = New System.Windows.Forms.Label()
        Me.statusstripMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.bwService = New System.ComponentModel.BackgroundWorker()
        Me.grpHeaderInfo.SuspendLayout()
        Me.statusstripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblXsd
        '
        Me.lblXsd.AutoSize = True
        Me.lblXsd.Location = New System.Drawing.Point(16, 20)
        Me.lblXsd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblXsd.Name = "lblXsd"
        Me.lblXsd.Size = New System.Drawing.Size(122, 17)
        Me.lblXsd.TabIndex = 0
        Me.lblXsd.Text = "X&SD validation file"
        '
        'btnBrowseXml
        '
        Me.btnBrowseXml.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseXml.Location = New System.Drawing.Point(669, 46)
        Me.btnBrowseXml.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowseXml.Name = "btnBrowseXml"
        Me.btnBrowseXml.Size = New System.Drawing.Size(77, 28)
        Me.btnBrowseXml.TabIndex = 4
        Me.btnBrowseXml.Text = "&Browse"
        Me.ToolTip1.SetToolTip(Me.btnBrowseXml, "Browse for XML file")
        Me.btnBrowseXml.UseVisualStyleBackColor = True
        '
        'txtXml
        '
        Me.txtXml.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXml.Location = New System.Drawing.Point(181, 49)
        Me.txtXml.Margin = New System.Windows.Forms.Padding(4)
        Me.txtXml.Name = "txtXml"
        Me.txtXml.Size = New System.Drawing.Size(478, 22)
        Me.txtXml.TabIndex = 3
        '
        'lblXml
        '
        Me.lblXml.AutoSize = True
        Me.lblXml.Location = New System.Drawing.Point(16, 52)
        Me.lblXml.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblXml.Name = "lblXml"
        Me.lblXml.Size = New System.Drawing.Size(155, 17)
        Me.lblXml.TabIndex = 2
        Me.lblXml.Text = "&XML file to be validated"
        '
        'txtResults
        '
        Me.txtResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResults.Location = New System.Drawing.Point(20, 238)
        Me.txtResults.Margin = New System.Windows.Forms.Padding(4)
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResults.Size = New System.Drawing.Size(725, 196)
        Me.txtResults.TabIndex = 9
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.Enabled = False
        Me.btnValidate.Location = New System.Drawing.Point(477, 81)
        Me.btnValidate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(100, 30)
        Me.btnValidate.TabIndex = 5
        Me.btnValidate.Text = "&Validate"
        Me.ToolTip1.SetToolTip(Me.btnValidate, "Validate XML file")
        Me.btnValidate.UseVisualStyleBackColor = True
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Location = New System.Drawing.Point(16, 98)
        Me.lblResults.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(55, 17)
        Me.lblResults.TabIndex = 7
        Me.lblResults.Text = "&Results"
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.AddExtension = False
        Me.dlgOpenFile.Filter = "XML Files|*.xml;*.xsd|All Files|*.*"
        Me.dlgOpenFile.Title = "Browse for file"
        '
        'cmbXsd
        '
        Me.cmbXsd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbXsd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXsd.FormattingEnabled = True
        Me.cmbXsd.Items.AddRange(New Object() {"Data_Submission_ZeroSampled.xsd", "Data_Submission_Standard.xsd", "Data_Submission_DSRS.xsd"})
        Me.cmbXsd.Location = New System.Drawing.Point(181, 15)
        Me.cmbXsd.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbXsd.Name = "cmbXsd"
        Me.cmbXsd.Size = New System.Drawing.Size(563, 24)
        Me.cmbXsd.TabIndex = 1
        '
        'btnSaveLog
        '
        Me.btnSaveLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveLog.Enabled = False
        Me.btnSaveLog.Location = New System.Drawing.Point(585, 81)
        Me.btnSaveLog.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveLog.Name = "btnSaveLog"
        Me.btnSaveLog.Size = New System.Drawing.Size(161, 30)
        Me.btnSaveLog.TabIndex = 6
        Me.btnSaveLog.Text = "Save Results to File"
        Me.btnSaveLog.UseVisualStyleBackColor = True
        '
        'grpHeaderInfo
        '
        Me.grpHeaderInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpHeaderInfo.Controls.Add(Me.txtNumberSampled)
        Me.grpHeaderInfo.Controls.Add(Me.txtSampleYear)
        Me.grpHeaderInfo.Controls.Add(Me.txtSampleMonth)
        Me.grpHeaderInfo.Controls.Add(Me.txtCCN)
        Me.grpHeaderInfo.Controls.Add(Me.chkDSRS)
        Me.grpHeaderInfo.Controls.Add(Me.lblNumberSampled)
        Me.grpHeaderInfo.Controls.Add(Me.lblSampleYear)
        Me.grpHeaderInfo.Controls.Add(Me.lblSampleMonth)
        Me.grpHeaderInfo.Controls.Add(Me.lblCCN)
        Me.grpHeaderInfo.ForeColor = System.Drawing.Color.Black
        Me.grpHeaderInfo.Location = New System.Drawing.Point(20, 126)
        Me.grpHeaderInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.grpHeaderInfo.Name = "grpHeaderInfo"
        Me.grpHeaderInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.grpHeaderInfo.Size = New System.Drawing.Size(726, 105)
        Me.grpHeaderInfo.TabIndex = 8
        Me.grpHeaderInfo.TabStop = False
        Me.grpHeaderInfo.Text = "Header Information"
        '
        'txtNumberSampled
        '
        Me.txtNumberSampled.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumberSampled.Location = New System.Drawing.Point(137, 66)
        Me.txtNumberSampled.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNumberSampled.Name = "txtNumberSampled"
        Me.txtNumberSampled.ReadOnly = True
        Me.txtNumberSampled.Size = New System.Drawing.Size(60, 22)
        Me.txtNumberSampled.TabIndex = 7
        '
        'txtSampleYear
        '
        Me.txtSampleYear.BackColor = System.Drawing.SystemColors.Window
        Me.txtSampleYear.Location = New System.Drawing.Point(464, 34)
        Me.txtSampleYear.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSampleYear.Name = "txtSampleYear"
        Me.txtSampleYear.ReadOnly = True
        Me.txtSampleYear.Size = New System.Drawing.Size(48, 22)
        Me.txtSampleYear.TabIndex = 5
        '
        'txtSampleMonth
        '
        Me.txtSampleMonth.BackColor = System.Drawing.SystemColors.Window
        Me.txtSampleMonth.Location = New System.Drawing.Point(306, 34)
        Me.txtSampleMonth.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSampleMonth.Name = "txtSampleMonth"
        Me.txtSampleMonth.ReadOnly = True
        Me.txtSampleMonth.Size = New System.Drawing.Size(48, 22)
        Me.txtSampleMonth.TabIndex = 3
        '
        'txtCCN
        '
        Me.txtCCN.BackColor = System.Drawing.SystemColors.Window
        Me.txtCCN.Location = New System.Drawing.Point(59, 34)
        Me.txtCCN.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCCN.Name = "txtCCN"
        Me.txtCCN.ReadOnly = True
        Me.txtCCN.Size = New System.Drawing.Size(107, 22)
        Me.txtCCN.TabIndex = 1
        '
        'chkDSRS
        '
        Me.chkDSRS.AutoCheck = False
        Me.chkDSRS.AutoSize = True
        Me.chkDSRS.Location = New System.Drawing.Point(263, 69)
        Me.chkDSRS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDSRS.Name = "chkDSRS"
        Me.chkDSRS.Size = New System.Drawing.Size(68, 21)
        Me.chkDSRS.TabIndex = 8
        Me.chkDSRS.Text = "DSRS"
        Me.chkDSRS.UseVisualStyleBackColor = True
        '
        'lblNumberSampled
        '
        Me.lblNumberSampled.AutoSize = True
        Me.lblNumberSampled.Location = New System.Drawing.Point(12, 70)
        Me.lblNumberSampled.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumberSampled.Name = "lblNumberSampled"
        Me.lblNumberSampled.Size = New System.Drawing.Size(117, 17)
        Me.lblNumberSampled.TabIndex = 6
        Me.lblNumberSampled.Text = "Number Sampled"
        '
        'lblSampleYear
        '
        Me.lblSampleYear.AutoSize = True
        Me.lblSampleYear.Location = New System.Drawing.Point(367, 38)
        Me.lblSampleYear.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSampleYear.Name = "lblSampleYear"
        Me.lblSampleYear.Size = New System.Drawing.Size(89, 17)
        Me.lblSampleYear.TabIndex = 4
        Me.lblSampleYear.Text = "Sample Year"
        '
        'lblSampleMonth
        '
        Me.lblSampleMonth.AutoSize = True
        Me.lblSampleMonth.Location = New System.Drawing.Point(198, 38)
        Me.lblSampleMonth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSampleMonth.Name = "lblSampleMonth"
        Me.lblSampleMonth.Size = New System.Drawing.Size(98, 17)
        Me.lblSampleMonth.TabIndex = 2
        Me.lblSampleMonth.Text = "Sample Month"
        '
        'lblCCN
        '
        Me.lblCCN.AutoSize = True
        Me.lblCCN.Location = New System.Drawing.Point(12, 38)
        Me.lblCCN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCCN.Name = "lblCCN"
        Me.lblCCN.Size = New System.Drawing.Size(36, 17)
        Me.lblCCN.TabIndex = 0
        Me.lblCCN.Text = "CCN"
        '
        'statusstripMain
        '
        Me.statusstripMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statusstripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pbStatus})
        Me.statusstripMain.Location = New System.Drawing.Point(0, 451)
        Me.statusstripMain.Name = "statusstripMain"
        Me.statusstripMain.Size = New System.Drawing.Size(762, 22)
        Me.statusstripMain.TabIndex = 10
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(747, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbStatus
        '
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(100, 16)
        Me.pbStatus.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbStatus.Visible = False
        '
        'bwService
        '
        '
        'XMLValidate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 473)
        Me.Controls.Add(Me.statusstripMain)
        Me.Controls.Add(Me.grpHeaderInfo)
        Me.Controls.Add(Me.btnSaveLog)
        Me.Controls.Add(Me.cmbXsd)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.btnValidate)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.btnBrowseXml)
        Me.Controls.Add(Me.txtXml)
        Me.Controls.Add(Me.lblXml)
        Me.Controls.Add(Me.lblXsd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(661, 297)
        Me.Name = "XMLValidate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OASCAHPS XML Schema Validation Tool"
        Me.grpHeaderInfo.ResumeLayout(False)
        Me.grpHeaderInfo.PerformLayout()
        Me.statusstripMain.ResumeLayout(False)
        Me.statusstripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblXsd As System.Windows.Forms.Label
    Friend WithEvents btnBrowseXml As System.Windows.Forms.Button
    Friend WithEvents txtXml As System.Windows.Forms.TextBox
    Friend WithEvents lblXml As System.Windows.Forms.Label
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmbXsd As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSaveLog As System.Windows.Forms.Button
    Friend WithEvents grpHeaderInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumberSampled As System.Windows.Forms.TextBox
    Friend WithEvents txtSampleYear As System.Windows.Forms.TextBox
    Friend WithEvents txtSampleMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtCCN As System.Windows.Forms.TextBox
    Friend WithEvents chkDSRS As System.Windows.Forms.CheckBox
    Friend WithEvents lblNumberSampled As System.Windows.Forms.Label
    Friend WithEvents lblSampleYear As System.Windows.Forms.Label
    Friend WithEvents lblSampleMonth As System.Windows.Forms.Label
    Friend WithEvents lblCCN As System.Windows.Forms.Label
    Friend WithEvents statusstripMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents bwService As System.ComponentModel.BackgroundWorker

End Class
