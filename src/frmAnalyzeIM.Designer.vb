Partial Class frmAnalyzeIM
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnalyzeIM))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabFOVs = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.myPB = New System.Windows.Forms.PictureBox()
        Me.TLP_TV = New System.Windows.Forms.TableLayoutPanel()
        Me.myDGchn = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optMarker = New System.Windows.Forms.RadioButton()
        Me.optCell = New System.Windows.Forms.RadioButton()
        Me.optROI = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optRemove = New System.Windows.Forms.RadioButton()
        Me.optDraw = New System.Windows.Forms.RadioButton()
        Me.optSelect = New System.Windows.Forms.RadioButton()
        Me.optNavigate = New System.Windows.Forms.RadioButton()
        Me.TabInfoSettings = New System.Windows.Forms.TabPage()
        Me.gbInfo = New System.Windows.Forms.GroupBox()
        Me.cmdShowChannelInfo = New System.Windows.Forms.Button()
        Me.cmdShowInfoCells = New System.Windows.Forms.Button()
        Me.cmdShowMarkerInfo = New System.Windows.Forms.Button()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.cmdShowROIInfo = New System.Windows.Forms.Button()
        Me.gbCellVol = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.numNrEFDHarmReconstruction = New System.Windows.Forms.NumericUpDown()
        Me.optEFDreconstructionFixedNrHarm = New System.Windows.Forms.RadioButton()
        Me.optEFDreconstructionDynamicNrHarm = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdCalcEFDandVol = New System.Windows.Forms.Button()
        Me.grpCountingFrame = New System.Windows.Forms.GroupBox()
        Me.cmdCFupdate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numCFbottom = New System.Windows.Forms.NumericUpDown()
        Me.numCFtop = New System.Windows.Forms.NumericUpDown()
        Me.numCFright = New System.Windows.Forms.NumericUpDown()
        Me.numCFleft = New System.Windows.Forms.NumericUpDown()
        Me.chkCFshow = New System.Windows.Forms.CheckBox()
        Me.chkCFenabled = New System.Windows.Forms.CheckBox()
        Me.TabSet = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.myDGSetDef = New System.Windows.Forms.DataGridView()
        Me.myDGovlDef = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdCalculateValidCells = New System.Windows.Forms.Button()
        Me.TabSampleReport = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControlReport = New System.Windows.Forms.TabControl()
        Me.TReport = New System.Windows.Forms.TabPage()
        Me.dataGridReport = New System.Windows.Forms.DataGridView()
        Me.txtReport = New System.Windows.Forms.RichTextBox()
        Me.TReportSMP = New System.Windows.Forms.TabPage()
        Me.TReportRoi = New System.Windows.Forms.TabPage()
        Me.cmdCalcROIGrayValues = New System.Windows.Forms.Button()
        Me.TReportCell = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbCellRepFeat = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbCellRepSMP = New System.Windows.Forms.ListBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbCellRepCHN = New System.Windows.Forms.ListBox()
        Me.lbCellRepSet = New System.Windows.Forms.ListBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.progressBarRepCreation = New System.Windows.Forms.ProgressBar()
        Me.lblRepInProgress = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkReportShowCF = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdRepGenFOVREP = New System.Windows.Forms.Button()
        Me.chkReportShowET = New System.Windows.Forms.CheckBox()
        Me.chkReportShowMarks = New System.Windows.Forms.CheckBox()
        Me.cmdRepGenCELLREP = New System.Windows.Forms.Button()
        Me.cmdRepGenROIREP = New System.Windows.Forms.Button()
        Me.cmdRepGenSMPREP = New System.Windows.Forms.Button()
        Me.cmdGetReport = New System.Windows.Forms.Button()
        Me.TabReport = New System.Windows.Forms.TabPage()
        Me.dgReportB = New System.Windows.Forms.DataGridView()
        Me.dgReportA = New System.Windows.Forms.DataGridView()
        Me.cmdSampleReport = New System.Windows.Forms.Button()
        Me.cmdRoiReport = New System.Windows.Forms.Button()
        Me.myMenu = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitWithoutSavingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MinimizeTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllSamplesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectAllSamplesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectSamplesContainingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectSamplesContainingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllFOVsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectAllFOVsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCellInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CellInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FOVInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ROIInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkerInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SampleInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtMenuInfo = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.myPBzoom = New System.Windows.Forms.PictureBox()
        Me.myPBHighRes = New System.Windows.Forms.PictureBox()
        Me.toggleRepStyle = New nspace_obderen.Toggle()
        Me.TabControl.SuspendLayout()
        Me.tabFOVs.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.myPB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_TV.SuspendLayout()
        CType(Me.myDGchn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabInfoSettings.SuspendLayout()
        Me.gbInfo.SuspendLayout()
        Me.gbCellVol.SuspendLayout()
        CType(Me.numNrEFDHarmReconstruction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCountingFrame.SuspendLayout()
        CType(Me.numCFbottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCFtop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCFright, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCFleft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSet.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.myDGSetDef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myDGovlDef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabSampleReport.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabControlReport.SuspendLayout()
        Me.TReport.SuspendLayout()
        CType(Me.dataGridReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TReportRoi.SuspendLayout()
        Me.TReportCell.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabReport.SuspendLayout()
        CType(Me.dgReportB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgReportA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.myMenu.SuspendLayout()
        CType(Me.myPBzoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myPBHighRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabFOVs)
        Me.TabControl.Controls.Add(Me.TabInfoSettings)
        Me.TabControl.Controls.Add(Me.TabSet)
        Me.TabControl.Controls.Add(Me.TabSampleReport)
        Me.TabControl.Controls.Add(Me.TabReport)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Location = New System.Drawing.Point(0, 24)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(940, 491)
        Me.TabControl.TabIndex = 0
        '
        'tabFOVs
        '
        Me.tabFOVs.Controls.Add(Me.TableLayoutPanel2)
        Me.tabFOVs.Location = New System.Drawing.Point(4, 22)
        Me.tabFOVs.Name = "tabFOVs"
        Me.tabFOVs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFOVs.Size = New System.Drawing.Size(932, 465)
        Me.tabFOVs.TabIndex = 0
        Me.tabFOVs.Text = "FOV Browser"
        Me.tabFOVs.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.myPB, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TLP_TV, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 459.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(926, 459)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'myPB
        '
        Me.myPB.BackColor = System.Drawing.Color.RosyBrown
        Me.myPB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myPB.Location = New System.Drawing.Point(253, 3)
        Me.myPB.Name = "myPB"
        Me.myPB.Size = New System.Drawing.Size(699, 453)
        Me.myPB.TabIndex = 0
        Me.myPB.TabStop = False
        '
        'TLP_TV
        '
        Me.TLP_TV.ColumnCount = 1
        Me.TLP_TV.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_TV.Controls.Add(Me.myDGchn, 0, 1)
        Me.TLP_TV.Controls.Add(Me.Panel2, 0, 3)
        Me.TLP_TV.Controls.Add(Me.Panel3, 0, 0)
        Me.TLP_TV.Controls.Add(Me.Panel4, 0, 2)
        Me.TLP_TV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_TV.Location = New System.Drawing.Point(3, 3)
        Me.TLP_TV.Name = "TLP_TV"
        Me.TLP_TV.RowCount = 5
        Me.TLP_TV.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TLP_TV.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TLP_TV.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TLP_TV.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TLP_TV.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TLP_TV.Size = New System.Drawing.Size(244, 453)
        Me.TLP_TV.TabIndex = 1
        '
        'myDGchn
        '
        Me.myDGchn.BackgroundColor = System.Drawing.SystemColors.Control
        Me.myDGchn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.myDGchn.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGchn.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.myDGchn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.myDGchn.DefaultCellStyle = DataGridViewCellStyle2
        Me.myDGchn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myDGchn.Location = New System.Drawing.Point(3, 28)
        Me.myDGchn.Name = "myDGchn"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGchn.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.myDGchn.RowHeadersVisible = False
        Me.myDGchn.Size = New System.Drawing.Size(238, 194)
        Me.myDGchn.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optMarker)
        Me.Panel2.Controls.Add(Me.optCell)
        Me.Panel2.Controls.Add(Me.optROI)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 253)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(238, 19)
        Me.Panel2.TabIndex = 5
        '
        'optMarker
        '
        Me.optMarker.AutoSize = True
        Me.optMarker.Enabled = False
        Me.optMarker.Location = New System.Drawing.Point(105, 0)
        Me.optMarker.Name = "optMarker"
        Me.optMarker.Size = New System.Drawing.Size(58, 17)
        Me.optMarker.TabIndex = 2
        Me.optMarker.Text = "Marker"
        Me.optMarker.UseVisualStyleBackColor = True
        '
        'optCell
        '
        Me.optCell.AutoSize = True
        Me.optCell.Checked = True
        Me.optCell.Enabled = False
        Me.optCell.Location = New System.Drawing.Point(3, 0)
        Me.optCell.Name = "optCell"
        Me.optCell.Size = New System.Drawing.Size(51, 17)
        Me.optCell.TabIndex = 1
        Me.optCell.TabStop = True
        Me.optCell.Text = "CELL"
        Me.optCell.UseVisualStyleBackColor = True
        '
        'optROI
        '
        Me.optROI.AutoSize = True
        Me.optROI.Enabled = False
        Me.optROI.Location = New System.Drawing.Point(55, 0)
        Me.optROI.Name = "optROI"
        Me.optROI.Size = New System.Drawing.Size(44, 17)
        Me.optROI.TabIndex = 0
        Me.optROI.Text = "ROI"
        Me.optROI.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(238, 19)
        Me.Panel3.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optRemove)
        Me.Panel4.Controls.Add(Me.optDraw)
        Me.Panel4.Controls.Add(Me.optSelect)
        Me.Panel4.Controls.Add(Me.optNavigate)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(3, 228)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(238, 19)
        Me.Panel4.TabIndex = 7
        '
        'optRemove
        '
        Me.optRemove.AutoSize = True
        Me.optRemove.Location = New System.Drawing.Point(176, 3)
        Me.optRemove.Name = "optRemove"
        Me.optRemove.Size = New System.Drawing.Size(65, 17)
        Me.optRemove.TabIndex = 4
        Me.optRemove.Text = "Remove"
        Me.optRemove.UseVisualStyleBackColor = True
        '
        'optDraw
        '
        Me.optDraw.AutoSize = True
        Me.optDraw.Location = New System.Drawing.Point(69, 3)
        Me.optDraw.Name = "optDraw"
        Me.optDraw.Size = New System.Drawing.Size(50, 17)
        Me.optDraw.TabIndex = 3
        Me.optDraw.Text = "Draw"
        Me.optDraw.UseVisualStyleBackColor = True
        '
        'optSelect
        '
        Me.optSelect.AutoSize = True
        Me.optSelect.Location = New System.Drawing.Point(125, 2)
        Me.optSelect.Name = "optSelect"
        Me.optSelect.Size = New System.Drawing.Size(55, 17)
        Me.optSelect.TabIndex = 2
        Me.optSelect.Text = "Select"
        Me.ToolTip.SetToolTip(Me.optSelect, " ")
        Me.optSelect.UseVisualStyleBackColor = True
        '
        'optNavigate
        '
        Me.optNavigate.AutoSize = True
        Me.optNavigate.Checked = True
        Me.optNavigate.Location = New System.Drawing.Point(3, 3)
        Me.optNavigate.Name = "optNavigate"
        Me.optNavigate.Size = New System.Drawing.Size(68, 17)
        Me.optNavigate.TabIndex = 1
        Me.optNavigate.TabStop = True
        Me.optNavigate.Text = "Navigate"
        Me.ToolTip.SetToolTip(Me.optNavigate, "Picture zoom [mouse scroll, right-button, middle-button] and move [left-button]")
        Me.optNavigate.UseVisualStyleBackColor = True
        '
        'TabInfoSettings
        '
        Me.TabInfoSettings.Controls.Add(Me.gbInfo)
        Me.TabInfoSettings.Controls.Add(Me.gbCellVol)
        Me.TabInfoSettings.Controls.Add(Me.grpCountingFrame)
        Me.TabInfoSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabInfoSettings.Name = "TabInfoSettings"
        Me.TabInfoSettings.Size = New System.Drawing.Size(932, 465)
        Me.TabInfoSettings.TabIndex = 4
        Me.TabInfoSettings.Text = "Info / Settings"
        Me.TabInfoSettings.UseVisualStyleBackColor = True
        '
        'gbInfo
        '
        Me.gbInfo.Controls.Add(Me.cmdShowChannelInfo)
        Me.gbInfo.Controls.Add(Me.cmdShowInfoCells)
        Me.gbInfo.Controls.Add(Me.cmdShowMarkerInfo)
        Me.gbInfo.Controls.Add(Me.txtInfo)
        Me.gbInfo.Controls.Add(Me.cmdShowROIInfo)
        Me.gbInfo.Location = New System.Drawing.Point(276, 19)
        Me.gbInfo.Name = "gbInfo"
        Me.gbInfo.Size = New System.Drawing.Size(623, 426)
        Me.gbInfo.TabIndex = 7
        Me.gbInfo.TabStop = False
        Me.gbInfo.Text = "Info"
        '
        'cmdShowChannelInfo
        '
        Me.cmdShowChannelInfo.Location = New System.Drawing.Point(147, 19)
        Me.cmdShowChannelInfo.Name = "cmdShowChannelInfo"
        Me.cmdShowChannelInfo.Size = New System.Drawing.Size(109, 23)
        Me.cmdShowChannelInfo.TabIndex = 6
        Me.cmdShowChannelInfo.Text = "Show Channel Info"
        Me.cmdShowChannelInfo.UseVisualStyleBackColor = True
        '
        'cmdShowInfoCells
        '
        Me.cmdShowInfoCells.Location = New System.Drawing.Point(15, 19)
        Me.cmdShowInfoCells.Name = "cmdShowInfoCells"
        Me.cmdShowInfoCells.Size = New System.Drawing.Size(109, 23)
        Me.cmdShowInfoCells.TabIndex = 1
        Me.cmdShowInfoCells.Text = "Show Cells Info"
        Me.cmdShowInfoCells.UseVisualStyleBackColor = True
        '
        'cmdShowMarkerInfo
        '
        Me.cmdShowMarkerInfo.Location = New System.Drawing.Point(281, 19)
        Me.cmdShowMarkerInfo.Name = "cmdShowMarkerInfo"
        Me.cmdShowMarkerInfo.Size = New System.Drawing.Size(118, 23)
        Me.cmdShowMarkerInfo.TabIndex = 2
        Me.cmdShowMarkerInfo.Text = "Show Marker Info"
        Me.cmdShowMarkerInfo.UseVisualStyleBackColor = True
        '
        'txtInfo
        '
        Me.txtInfo.AcceptsReturn = True
        Me.txtInfo.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.Location = New System.Drawing.Point(15, 48)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfo.Size = New System.Drawing.Size(536, 360)
        Me.txtInfo.TabIndex = 5
        Me.txtInfo.WordWrap = False
        '
        'cmdShowROIInfo
        '
        Me.cmdShowROIInfo.Location = New System.Drawing.Point(431, 19)
        Me.cmdShowROIInfo.Name = "cmdShowROIInfo"
        Me.cmdShowROIInfo.Size = New System.Drawing.Size(120, 23)
        Me.cmdShowROIInfo.TabIndex = 3
        Me.cmdShowROIInfo.Text = "Show ROI Info"
        Me.cmdShowROIInfo.UseVisualStyleBackColor = True
        '
        'gbCellVol
        '
        Me.gbCellVol.Controls.Add(Me.Label14)
        Me.gbCellVol.Controls.Add(Me.numNrEFDHarmReconstruction)
        Me.gbCellVol.Controls.Add(Me.optEFDreconstructionFixedNrHarm)
        Me.gbCellVol.Controls.Add(Me.optEFDreconstructionDynamicNrHarm)
        Me.gbCellVol.Controls.Add(Me.Label13)
        Me.gbCellVol.Controls.Add(Me.cmdCalcEFDandVol)
        Me.gbCellVol.Location = New System.Drawing.Point(8, 198)
        Me.gbCellVol.Name = "gbCellVol"
        Me.gbCellVol.Size = New System.Drawing.Size(250, 247)
        Me.gbCellVol.TabIndex = 6
        Me.gbCellVol.TabStop = False
        Me.gbCellVol.Text = "Contour reconstruction by EFD for Cell Volume"
        Me.gbCellVol.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(195, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Number of harmonics for reconstruction:"
        '
        'numNrEFDHarmReconstruction
        '
        Me.numNrEFDHarmReconstruction.Location = New System.Drawing.Point(90, 175)
        Me.numNrEFDHarmReconstruction.Maximum = New Decimal(New Integer() {36, 0, 0, 0})
        Me.numNrEFDHarmReconstruction.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNrEFDHarmReconstruction.Name = "numNrEFDHarmReconstruction"
        Me.numNrEFDHarmReconstruction.Size = New System.Drawing.Size(85, 20)
        Me.numNrEFDHarmReconstruction.TabIndex = 4
        Me.numNrEFDHarmReconstruction.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'optEFDreconstructionFixedNrHarm
        '
        Me.optEFDreconstructionFixedNrHarm.AutoSize = True
        Me.optEFDreconstructionFixedNrHarm.Location = New System.Drawing.Point(37, 175)
        Me.optEFDreconstructionFixedNrHarm.Name = "optEFDreconstructionFixedNrHarm"
        Me.optEFDreconstructionFixedNrHarm.Size = New System.Drawing.Size(47, 17)
        Me.optEFDreconstructionFixedNrHarm.TabIndex = 3
        Me.optEFDreconstructionFixedNrHarm.TabStop = True
        Me.optEFDreconstructionFixedNrHarm.Text = "fixed"
        Me.optEFDreconstructionFixedNrHarm.UseVisualStyleBackColor = True
        '
        'optEFDreconstructionDynamicNrHarm
        '
        Me.optEFDreconstructionDynamicNrHarm.AutoSize = True
        Me.optEFDreconstructionDynamicNrHarm.Location = New System.Drawing.Point(37, 152)
        Me.optEFDreconstructionDynamicNrHarm.Name = "optEFDreconstructionDynamicNrHarm"
        Me.optEFDreconstructionDynamicNrHarm.Size = New System.Drawing.Size(140, 17)
        Me.optEFDreconstructionDynamicNrHarm.TabIndex = 2
        Me.optEFDreconstructionDynamicNrHarm.TabStop = True
        Me.optEFDreconstructionDynamicNrHarm.Text = "dynmaic (recommended)"
        Me.optEFDreconstructionDynamicNrHarm.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(238, 98)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = resources.GetString("Label13.Text")
        '
        'cmdCalcEFDandVol
        '
        Me.cmdCalcEFDandVol.Location = New System.Drawing.Point(6, 218)
        Me.cmdCalcEFDandVol.Name = "cmdCalcEFDandVol"
        Me.cmdCalcEFDandVol.Size = New System.Drawing.Size(238, 23)
        Me.cmdCalcEFDandVol.TabIndex = 0
        Me.cmdCalcEFDandVol.Text = "Calculate EFD and Cell Volumes!"
        Me.cmdCalcEFDandVol.UseVisualStyleBackColor = True
        '
        'grpCountingFrame
        '
        Me.grpCountingFrame.Controls.Add(Me.cmdCFupdate)
        Me.grpCountingFrame.Controls.Add(Me.Label5)
        Me.grpCountingFrame.Controls.Add(Me.Label4)
        Me.grpCountingFrame.Controls.Add(Me.Label3)
        Me.grpCountingFrame.Controls.Add(Me.Label2)
        Me.grpCountingFrame.Controls.Add(Me.Label1)
        Me.grpCountingFrame.Controls.Add(Me.numCFbottom)
        Me.grpCountingFrame.Controls.Add(Me.numCFtop)
        Me.grpCountingFrame.Controls.Add(Me.numCFright)
        Me.grpCountingFrame.Controls.Add(Me.numCFleft)
        Me.grpCountingFrame.Controls.Add(Me.chkCFshow)
        Me.grpCountingFrame.Controls.Add(Me.chkCFenabled)
        Me.grpCountingFrame.Location = New System.Drawing.Point(8, 19)
        Me.grpCountingFrame.Name = "grpCountingFrame"
        Me.grpCountingFrame.Size = New System.Drawing.Size(250, 154)
        Me.grpCountingFrame.TabIndex = 4
        Me.grpCountingFrame.TabStop = False
        Me.grpCountingFrame.Text = "Counting Frame"
        '
        'cmdCFupdate
        '
        Me.cmdCFupdate.Location = New System.Drawing.Point(169, 124)
        Me.cmdCFupdate.Name = "cmdCFupdate"
        Me.cmdCFupdate.Size = New System.Drawing.Size(75, 23)
        Me.cmdCFupdate.TabIndex = 11
        Me.cmdCFupdate.Text = "update"
        Me.cmdCFupdate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(115, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Bottom"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(115, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Top"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(115, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Right"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Left"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Offset in pixel:"
        '
        'numCFbottom
        '
        Me.numCFbottom.Location = New System.Drawing.Point(192, 98)
        Me.numCFbottom.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numCFbottom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numCFbottom.Name = "numCFbottom"
        Me.numCFbottom.Size = New System.Drawing.Size(52, 20)
        Me.numCFbottom.TabIndex = 5
        '
        'numCFtop
        '
        Me.numCFtop.Location = New System.Drawing.Point(192, 72)
        Me.numCFtop.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numCFtop.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numCFtop.Name = "numCFtop"
        Me.numCFtop.Size = New System.Drawing.Size(52, 20)
        Me.numCFtop.TabIndex = 4
        '
        'numCFright
        '
        Me.numCFright.Location = New System.Drawing.Point(192, 44)
        Me.numCFright.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numCFright.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numCFright.Name = "numCFright"
        Me.numCFright.Size = New System.Drawing.Size(52, 20)
        Me.numCFright.TabIndex = 3
        '
        'numCFleft
        '
        Me.numCFleft.Location = New System.Drawing.Point(192, 20)
        Me.numCFleft.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numCFleft.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numCFleft.Name = "numCFleft"
        Me.numCFleft.Size = New System.Drawing.Size(52, 20)
        Me.numCFleft.TabIndex = 2
        '
        'chkCFshow
        '
        Me.chkCFshow.AutoSize = True
        Me.chkCFshow.Location = New System.Drawing.Point(9, 132)
        Me.chkCFshow.Name = "chkCFshow"
        Me.chkCFshow.Size = New System.Drawing.Size(51, 17)
        Me.chkCFshow.TabIndex = 1
        Me.chkCFshow.Text = "show"
        Me.chkCFshow.UseVisualStyleBackColor = True
        Me.chkCFshow.Visible = False
        '
        'chkCFenabled
        '
        Me.chkCFenabled.AutoSize = True
        Me.chkCFenabled.Location = New System.Drawing.Point(66, 132)
        Me.chkCFenabled.Name = "chkCFenabled"
        Me.chkCFenabled.Size = New System.Drawing.Size(64, 17)
        Me.chkCFenabled.TabIndex = 0
        Me.chkCFenabled.Text = "enabled"
        Me.chkCFenabled.UseVisualStyleBackColor = True
        Me.chkCFenabled.Visible = False
        '
        'TabSet
        '
        Me.TabSet.Controls.Add(Me.TableLayoutPanel1)
        Me.TabSet.Location = New System.Drawing.Point(4, 22)
        Me.TabSet.Name = "TabSet"
        Me.TabSet.Size = New System.Drawing.Size(932, 465)
        Me.TabSet.TabIndex = 2
        Me.TabSet.Text = "Set Definitions"
        Me.TabSet.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.myDGSetDef, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.myDGovlDef, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(932, 465)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'myDGSetDef
        '
        Me.myDGSetDef.AllowUserToAddRows = False
        Me.myDGSetDef.AllowUserToDeleteRows = False
        Me.myDGSetDef.AllowUserToOrderColumns = True
        Me.myDGSetDef.AllowUserToResizeRows = False
        Me.myDGSetDef.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGSetDef.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.myDGSetDef.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.myDGSetDef.DefaultCellStyle = DataGridViewCellStyle5
        Me.myDGSetDef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myDGSetDef.Location = New System.Drawing.Point(3, 38)
        Me.myDGSetDef.Name = "myDGSetDef"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGSetDef.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.myDGSetDef.Size = New System.Drawing.Size(926, 209)
        Me.myDGSetDef.TabIndex = 0
        '
        'myDGovlDef
        '
        Me.myDGovlDef.AllowUserToAddRows = False
        Me.myDGovlDef.AllowUserToDeleteRows = False
        Me.myDGovlDef.AllowUserToOrderColumns = True
        Me.myDGovlDef.AllowUserToResizeColumns = False
        Me.myDGovlDef.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGovlDef.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.myDGovlDef.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.myDGovlDef.DefaultCellStyle = DataGridViewCellStyle8
        Me.myDGovlDef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myDGovlDef.Location = New System.Drawing.Point(3, 253)
        Me.myDGovlDef.Name = "myDGovlDef"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.myDGovlDef.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.myDGovlDef.Size = New System.Drawing.Size(926, 209)
        Me.myDGovlDef.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCalculateValidCells)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(926, 29)
        Me.Panel1.TabIndex = 2
        '
        'cmdCalculateValidCells
        '
        Me.cmdCalculateValidCells.Location = New System.Drawing.Point(5, 3)
        Me.cmdCalculateValidCells.Name = "cmdCalculateValidCells"
        Me.cmdCalculateValidCells.Size = New System.Drawing.Size(135, 23)
        Me.cmdCalculateValidCells.TabIndex = 0
        Me.cmdCalculateValidCells.Text = "Calculate valid cells"
        Me.cmdCalculateValidCells.UseVisualStyleBackColor = True
        '
        'TabSampleReport
        '
        Me.TabSampleReport.Controls.Add(Me.TableLayoutPanel3)
        Me.TabSampleReport.Location = New System.Drawing.Point(4, 22)
        Me.TabSampleReport.Name = "TabSampleReport"
        Me.TabSampleReport.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSampleReport.Size = New System.Drawing.Size(932, 465)
        Me.TabSampleReport.TabIndex = 5
        Me.TabSampleReport.Text = "Reports"
        Me.TabSampleReport.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 292.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TabControlReport, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel5, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(926, 459)
        Me.TableLayoutPanel3.TabIndex = 5
        '
        'TabControlReport
        '
        Me.TabControlReport.Controls.Add(Me.TReport)
        Me.TabControlReport.Controls.Add(Me.TReportSMP)
        Me.TabControlReport.Controls.Add(Me.TReportRoi)
        Me.TabControlReport.Controls.Add(Me.TReportCell)
        Me.TabControlReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlReport.Location = New System.Drawing.Point(295, 3)
        Me.TabControlReport.Name = "TabControlReport"
        Me.TabControlReport.SelectedIndex = 0
        Me.TabControlReport.Size = New System.Drawing.Size(628, 453)
        Me.TabControlReport.TabIndex = 3
        '
        'TReport
        '
        Me.TReport.Controls.Add(Me.dataGridReport)
        Me.TReport.Controls.Add(Me.txtReport)
        Me.TReport.Location = New System.Drawing.Point(4, 22)
        Me.TReport.Name = "TReport"
        Me.TReport.Padding = New System.Windows.Forms.Padding(3)
        Me.TReport.Size = New System.Drawing.Size(620, 427)
        Me.TReport.TabIndex = 0
        Me.TReport.Text = "Report"
        Me.TReport.UseVisualStyleBackColor = True
        '
        'dataGridReport
        '
        Me.dataGridReport.AllowUserToAddRows = False
        Me.dataGridReport.AllowUserToDeleteRows = False
        Me.dataGridReport.AllowUserToResizeColumns = False
        Me.dataGridReport.AllowUserToResizeRows = False
        Me.dataGridReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridReport.ColumnHeadersVisible = False
        Me.dataGridReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataGridReport.EnableHeadersVisualStyles = False
        Me.dataGridReport.Location = New System.Drawing.Point(3, 3)
        Me.dataGridReport.Name = "dataGridReport"
        Me.dataGridReport.ReadOnly = True
        Me.dataGridReport.RowHeadersVisible = False
        Me.dataGridReport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dataGridReport.Size = New System.Drawing.Size(614, 421)
        Me.dataGridReport.TabIndex = 1
        Me.dataGridReport.Visible = False
        '
        'txtReport
        '
        Me.txtReport.AcceptsTab = True
        Me.txtReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReport.Location = New System.Drawing.Point(3, 3)
        Me.txtReport.Name = "txtReport"
        Me.txtReport.Size = New System.Drawing.Size(614, 421)
        Me.txtReport.TabIndex = 0
        Me.txtReport.Text = ""
        '
        'TReportSMP
        '
        Me.TReportSMP.AutoScroll = True
        Me.TReportSMP.Location = New System.Drawing.Point(4, 22)
        Me.TReportSMP.Name = "TReportSMP"
        Me.TReportSMP.Padding = New System.Windows.Forms.Padding(3)
        Me.TReportSMP.Size = New System.Drawing.Size(620, 427)
        Me.TReportSMP.TabIndex = 1
        Me.TReportSMP.Text = "Features Sample / FOV Report"
        Me.TReportSMP.UseVisualStyleBackColor = True
        '
        'TReportRoi
        '
        Me.TReportRoi.Controls.Add(Me.cmdCalcROIGrayValues)
        Me.TReportRoi.Location = New System.Drawing.Point(4, 22)
        Me.TReportRoi.Name = "TReportRoi"
        Me.TReportRoi.Padding = New System.Windows.Forms.Padding(3)
        Me.TReportRoi.Size = New System.Drawing.Size(620, 427)
        Me.TReportRoi.TabIndex = 3
        Me.TReportRoi.Text = "Features ROI Report"
        Me.TReportRoi.UseVisualStyleBackColor = True
        '
        'cmdCalcROIGrayValues
        '
        Me.cmdCalcROIGrayValues.Location = New System.Drawing.Point(498, 6)
        Me.cmdCalcROIGrayValues.Name = "cmdCalcROIGrayValues"
        Me.cmdCalcROIGrayValues.Size = New System.Drawing.Size(114, 56)
        Me.cmdCalcROIGrayValues.TabIndex = 5
        Me.cmdCalcROIGrayValues.Text = "Calculate ROI Grayvalue Statistics for ROI Report"
        Me.ToolTip.SetToolTip(Me.cmdCalcROIGrayValues, resources.GetString("cmdCalcROIGrayValues.ToolTip"))
        Me.cmdCalcROIGrayValues.UseVisualStyleBackColor = True
        '
        'TReportCell
        '
        Me.TReportCell.Controls.Add(Me.Label12)
        Me.TReportCell.Controls.Add(Me.lbCellRepFeat)
        Me.TReportCell.Controls.Add(Me.Label11)
        Me.TReportCell.Controls.Add(Me.Label10)
        Me.TReportCell.Controls.Add(Me.Label9)
        Me.TReportCell.Controls.Add(Me.lbCellRepSMP)
        Me.TReportCell.Controls.Add(Me.Label8)
        Me.TReportCell.Controls.Add(Me.lbCellRepCHN)
        Me.TReportCell.Controls.Add(Me.lbCellRepSet)
        Me.TReportCell.Location = New System.Drawing.Point(4, 22)
        Me.TReportCell.Name = "TReportCell"
        Me.TReportCell.Size = New System.Drawing.Size(620, 427)
        Me.TReportCell.TabIndex = 4
        Me.TReportCell.Text = "Features Cells Report"
        Me.TReportCell.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(402, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Features"
        '
        'lbCellRepFeat
        '
        Me.lbCellRepFeat.FormattingEnabled = True
        Me.lbCellRepFeat.Location = New System.Drawing.Point(405, 80)
        Me.lbCellRepFeat.Name = "lbCellRepFeat"
        Me.lbCellRepFeat.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbCellRepFeat.Size = New System.Drawing.Size(176, 316)
        Me.lbCellRepFeat.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 210)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Channel"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(157, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Samples"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Selection"
        '
        'lbCellRepSMP
        '
        Me.lbCellRepSMP.FormattingEnabled = True
        Me.lbCellRepSMP.Location = New System.Drawing.Point(160, 80)
        Me.lbCellRepSMP.Name = "lbCellRepSMP"
        Me.lbCellRepSMP.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbCellRepSMP.Size = New System.Drawing.Size(212, 316)
        Me.lbCellRepSMP.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(409, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Attention: This report may list all cells from all samples. This may be quite a l" & _
    "ot of info..."
        '
        'lbCellRepCHN
        '
        Me.lbCellRepCHN.FormattingEnabled = True
        Me.lbCellRepCHN.Location = New System.Drawing.Point(14, 226)
        Me.lbCellRepCHN.Name = "lbCellRepCHN"
        Me.lbCellRepCHN.Size = New System.Drawing.Size(120, 173)
        Me.lbCellRepCHN.TabIndex = 1
        '
        'lbCellRepSet
        '
        Me.lbCellRepSet.FormattingEnabled = True
        Me.lbCellRepSet.Location = New System.Drawing.Point(14, 80)
        Me.lbCellRepSet.Name = "lbCellRepSet"
        Me.lbCellRepSet.Size = New System.Drawing.Size(120, 95)
        Me.lbCellRepSet.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.progressBarRepCreation)
        Me.Panel5.Controls.Add(Me.lblRepInProgress)
        Me.Panel5.Controls.Add(Me.GroupBox1)
        Me.Panel5.Controls.Add(Me.Label15)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.chkReportShowCF)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.cmdRepGenFOVREP)
        Me.Panel5.Controls.Add(Me.chkReportShowET)
        Me.Panel5.Controls.Add(Me.chkReportShowMarks)
        Me.Panel5.Controls.Add(Me.cmdRepGenCELLREP)
        Me.Panel5.Controls.Add(Me.cmdRepGenROIREP)
        Me.Panel5.Controls.Add(Me.cmdRepGenSMPREP)
        Me.Panel5.Controls.Add(Me.cmdGetReport)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(286, 453)
        Me.Panel5.TabIndex = 4
        '
        'progressBarRepCreation
        '
        Me.progressBarRepCreation.Location = New System.Drawing.Point(3, 82)
        Me.progressBarRepCreation.Name = "progressBarRepCreation"
        Me.progressBarRepCreation.Size = New System.Drawing.Size(278, 10)
        Me.progressBarRepCreation.TabIndex = 16
        Me.progressBarRepCreation.Visible = False
        '
        'lblRepInProgress
        '
        Me.lblRepInProgress.AutoSize = True
        Me.lblRepInProgress.BackColor = System.Drawing.Color.Yellow
        Me.lblRepInProgress.ForeColor = System.Drawing.Color.Black
        Me.lblRepInProgress.Location = New System.Drawing.Point(45, 36)
        Me.lblRepInProgress.Name = "lblRepInProgress"
        Me.lblRepInProgress.Size = New System.Drawing.Size(201, 13)
        Me.lblRepInProgress.TabIndex = 15
        Me.lblRepInProgress.Text = "Please wait ... report creation in progress "
        Me.lblRepInProgress.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.toggleRepStyle)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 280)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(274, 62)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report Style"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(173, 28)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 13)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "Data Grid"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(40, 28)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Text Box"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(267, 42)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Note: For easy export the Reports are automatically copied into the clipbord (TAB" & _
    "-separated)."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 117)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "2) Generate the corresponding report."
        '
        'chkReportShowCF
        '
        Me.chkReportShowCF.AutoSize = True
        Me.chkReportShowCF.Location = New System.Drawing.Point(15, 213)
        Me.chkReportShowCF.Name = "chkReportShowCF"
        Me.chkReportShowCF.Size = New System.Drawing.Size(187, 17)
        Me.chkReportShowCF.TabIndex = 10
        Me.chkReportShowCF.Text = "Show Counting Frame Dimensions"
        Me.ToolTip.SetToolTip(Me.chkReportShowCF, "FOV Report gets extra columns for Counting Frame Dimensions")
        Me.chkReportShowCF.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(244, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "1) First select the features for the report of choice. "
        '
        'cmdRepGenFOVREP
        '
        Me.cmdRepGenFOVREP.Location = New System.Drawing.Point(74, 8)
        Me.cmdRepGenFOVREP.Name = "cmdRepGenFOVREP"
        Me.cmdRepGenFOVREP.Size = New System.Drawing.Size(65, 69)
        Me.cmdRepGenFOVREP.TabIndex = 9
        Me.cmdRepGenFOVREP.Text = "Generate FOV Report"
        Me.cmdRepGenFOVREP.UseVisualStyleBackColor = True
        '
        'chkReportShowET
        '
        Me.chkReportShowET.AutoSize = True
        Me.chkReportShowET.Location = New System.Drawing.Point(15, 236)
        Me.chkReportShowET.Name = "chkReportShowET"
        Me.chkReportShowET.Size = New System.Drawing.Size(126, 17)
        Me.chkReportShowET.TabIndex = 8
        Me.chkReportShowET.Text = "Show Exposure Time"
        Me.ToolTip.SetToolTip(Me.chkReportShowET, "FOV and ROI Report gets extra column 'ET' for exposure time")
        Me.chkReportShowET.UseVisualStyleBackColor = True
        '
        'chkReportShowMarks
        '
        Me.chkReportShowMarks.AutoSize = True
        Me.chkReportShowMarks.Checked = True
        Me.chkReportShowMarks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReportShowMarks.Location = New System.Drawing.Point(15, 190)
        Me.chkReportShowMarks.Name = "chkReportShowMarks"
        Me.chkReportShowMarks.Size = New System.Drawing.Size(89, 17)
        Me.chkReportShowMarks.TabIndex = 7
        Me.chkReportShowMarks.Text = "Show Marker"
        Me.ToolTip.SetToolTip(Me.chkReportShowMarks, "Sample, FOV and ROI Report gets extra column 'Marker' if markers have been define" & _
        "d")
        Me.chkReportShowMarks.UseVisualStyleBackColor = True
        '
        'cmdRepGenCELLREP
        '
        Me.cmdRepGenCELLREP.Location = New System.Drawing.Point(216, 8)
        Me.cmdRepGenCELLREP.Name = "cmdRepGenCELLREP"
        Me.cmdRepGenCELLREP.Size = New System.Drawing.Size(65, 69)
        Me.cmdRepGenCELLREP.TabIndex = 6
        Me.cmdRepGenCELLREP.Text = "Generate CELL Report"
        Me.cmdRepGenCELLREP.UseVisualStyleBackColor = True
        '
        'cmdRepGenROIREP
        '
        Me.cmdRepGenROIREP.Location = New System.Drawing.Point(145, 8)
        Me.cmdRepGenROIREP.Name = "cmdRepGenROIREP"
        Me.cmdRepGenROIREP.Size = New System.Drawing.Size(65, 69)
        Me.cmdRepGenROIREP.TabIndex = 3
        Me.cmdRepGenROIREP.Text = "Generate ROI Report"
        Me.cmdRepGenROIREP.UseVisualStyleBackColor = True
        '
        'cmdRepGenSMPREP
        '
        Me.cmdRepGenSMPREP.Location = New System.Drawing.Point(3, 8)
        Me.cmdRepGenSMPREP.Name = "cmdRepGenSMPREP"
        Me.cmdRepGenSMPREP.Size = New System.Drawing.Size(65, 69)
        Me.cmdRepGenSMPREP.TabIndex = 1
        Me.cmdRepGenSMPREP.Text = "Generate Sample Report"
        Me.cmdRepGenSMPREP.UseVisualStyleBackColor = True
        '
        'cmdGetReport
        '
        Me.cmdGetReport.Location = New System.Drawing.Point(15, 396)
        Me.cmdGetReport.Name = "cmdGetReport"
        Me.cmdGetReport.Size = New System.Drawing.Size(109, 50)
        Me.cmdGetReport.TabIndex = 0
        Me.cmdGetReport.Text = "Get Report" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(old, not so cool)"
        Me.cmdGetReport.UseVisualStyleBackColor = True
        Me.cmdGetReport.Visible = False
        '
        'TabReport
        '
        Me.TabReport.Controls.Add(Me.dgReportB)
        Me.TabReport.Controls.Add(Me.dgReportA)
        Me.TabReport.Controls.Add(Me.cmdSampleReport)
        Me.TabReport.Controls.Add(Me.cmdRoiReport)
        Me.TabReport.Location = New System.Drawing.Point(4, 22)
        Me.TabReport.Name = "TabReport"
        Me.TabReport.Size = New System.Drawing.Size(932, 465)
        Me.TabReport.TabIndex = 3
        Me.TabReport.Text = "dev-ROI"
        Me.TabReport.UseVisualStyleBackColor = True
        '
        'dgReportB
        '
        Me.dgReportB.AllowUserToAddRows = False
        Me.dgReportB.AllowUserToDeleteRows = False
        Me.dgReportB.AllowUserToOrderColumns = True
        Me.dgReportB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgReportB.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReportB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgReportB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgReportB.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgReportB.Location = New System.Drawing.Point(19, 274)
        Me.dgReportB.Name = "dgReportB"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReportB.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgReportB.Size = New System.Drawing.Size(985, 192)
        Me.dgReportB.TabIndex = 3
        '
        'dgReportA
        '
        Me.dgReportA.AllowUserToAddRows = False
        Me.dgReportA.AllowUserToDeleteRows = False
        Me.dgReportA.AllowUserToOrderColumns = True
        Me.dgReportA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgReportA.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReportA.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgReportA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgReportA.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgReportA.Location = New System.Drawing.Point(19, 62)
        Me.dgReportA.Name = "dgReportA"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReportA.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgReportA.Size = New System.Drawing.Size(985, 177)
        Me.dgReportA.TabIndex = 2
        '
        'cmdSampleReport
        '
        Me.cmdSampleReport.Location = New System.Drawing.Point(19, 245)
        Me.cmdSampleReport.Name = "cmdSampleReport"
        Me.cmdSampleReport.Size = New System.Drawing.Size(149, 23)
        Me.cmdSampleReport.TabIndex = 1
        Me.cmdSampleReport.Text = "Show FOV Summary"
        Me.cmdSampleReport.UseVisualStyleBackColor = True
        '
        'cmdRoiReport
        '
        Me.cmdRoiReport.Location = New System.Drawing.Point(19, 33)
        Me.cmdRoiReport.Name = "cmdRoiReport"
        Me.cmdRoiReport.Size = New System.Drawing.Size(150, 23)
        Me.cmdRoiReport.TabIndex = 0
        Me.cmdRoiReport.Text = "Show ROI Summary"
        Me.cmdRoiReport.UseVisualStyleBackColor = True
        '
        'myMenu
        '
        Me.myMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem, Me.ShowCellInfoToolStripMenuItem, Me.txtMenuInfo})
        Me.myMenu.Location = New System.Drawing.Point(0, 0)
        Me.myMenu.Name = "myMenu"
        Me.myMenu.Size = New System.Drawing.Size(940, 24)
        Me.myMenu.TabIndex = 1
        Me.myMenu.Text = "Menu"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.ExitToolStripMenuItem, Me.ExitWithoutSavingToolStripMenuItem, Me.ToolStripSeparator1, Me.MinimizeTreeToolStripMenuItem, Me.ExpandTreeToolStripMenuItem, Me.ToolStripSeparator2, Me.SelectAllSamplesToolStripMenuItem, Me.DeselectAllSamplesToolStripMenuItem, Me.SelectSamplesContainingToolStripMenuItem, Me.DeselectSamplesContainingToolStripMenuItem, Me.SelectAllFOVsToolStripMenuItem, Me.DeselectAllFOVsToolStripMenuItem})
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.MenuToolStripMenuItem.Text = "Menu"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ExitWithoutSavingToolStripMenuItem
        '
        Me.ExitWithoutSavingToolStripMenuItem.Name = "ExitWithoutSavingToolStripMenuItem"
        Me.ExitWithoutSavingToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ExitWithoutSavingToolStripMenuItem.Text = "Exit without saving"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(233, 6)
        '
        'MinimizeTreeToolStripMenuItem
        '
        Me.MinimizeTreeToolStripMenuItem.Name = "MinimizeTreeToolStripMenuItem"
        Me.MinimizeTreeToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.MinimizeTreeToolStripMenuItem.Text = "Minimize Tree"
        '
        'ExpandTreeToolStripMenuItem
        '
        Me.ExpandTreeToolStripMenuItem.Name = "ExpandTreeToolStripMenuItem"
        Me.ExpandTreeToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ExpandTreeToolStripMenuItem.Text = "Expand Tree"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(233, 6)
        '
        'SelectAllSamplesToolStripMenuItem
        '
        Me.SelectAllSamplesToolStripMenuItem.Name = "SelectAllSamplesToolStripMenuItem"
        Me.SelectAllSamplesToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.SelectAllSamplesToolStripMenuItem.Text = "Select all samples"
        '
        'DeselectAllSamplesToolStripMenuItem
        '
        Me.DeselectAllSamplesToolStripMenuItem.Name = "DeselectAllSamplesToolStripMenuItem"
        Me.DeselectAllSamplesToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.DeselectAllSamplesToolStripMenuItem.Text = "Deselect all samples"
        '
        'SelectSamplesContainingToolStripMenuItem
        '
        Me.SelectSamplesContainingToolStripMenuItem.Name = "SelectSamplesContainingToolStripMenuItem"
        Me.SelectSamplesContainingToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.SelectSamplesContainingToolStripMenuItem.Text = "Select samples containing ..."
        '
        'DeselectSamplesContainingToolStripMenuItem
        '
        Me.DeselectSamplesContainingToolStripMenuItem.Name = "DeselectSamplesContainingToolStripMenuItem"
        Me.DeselectSamplesContainingToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.DeselectSamplesContainingToolStripMenuItem.Text = "Deselect samples containing ..."
        '
        'SelectAllFOVsToolStripMenuItem
        '
        Me.SelectAllFOVsToolStripMenuItem.Name = "SelectAllFOVsToolStripMenuItem"
        Me.SelectAllFOVsToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.SelectAllFOVsToolStripMenuItem.Text = "Select all FOVs"
        '
        'DeselectAllFOVsToolStripMenuItem
        '
        Me.DeselectAllFOVsToolStripMenuItem.Name = "DeselectAllFOVsToolStripMenuItem"
        Me.DeselectAllFOVsToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.DeselectAllFOVsToolStripMenuItem.Text = "Deselect all FOVs"
        '
        'ShowCellInfoToolStripMenuItem
        '
        Me.ShowCellInfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CellInfoToolStripMenuItem, Me.FOVInfoToolStripMenuItem, Me.ROIInfoToolStripMenuItem, Me.MarkerInfoToolStripMenuItem, Me.ResetZoomToolStripMenuItem, Me.SampleInfoToolStripMenuItem})
        Me.ShowCellInfoToolStripMenuItem.Name = "ShowCellInfoToolStripMenuItem"
        Me.ShowCellInfoToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ShowCellInfoToolStripMenuItem.Text = "Show"
        '
        'CellInfoToolStripMenuItem
        '
        Me.CellInfoToolStripMenuItem.Name = "CellInfoToolStripMenuItem"
        Me.CellInfoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.CellInfoToolStripMenuItem.Text = "Cell Info"
        '
        'FOVInfoToolStripMenuItem
        '
        Me.FOVInfoToolStripMenuItem.Name = "FOVInfoToolStripMenuItem"
        Me.FOVInfoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.FOVInfoToolStripMenuItem.Text = "FOV Info"
        '
        'ROIInfoToolStripMenuItem
        '
        Me.ROIInfoToolStripMenuItem.Name = "ROIInfoToolStripMenuItem"
        Me.ROIInfoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ROIInfoToolStripMenuItem.Text = "ROI Info"
        '
        'MarkerInfoToolStripMenuItem
        '
        Me.MarkerInfoToolStripMenuItem.Name = "MarkerInfoToolStripMenuItem"
        Me.MarkerInfoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.MarkerInfoToolStripMenuItem.Text = "Markers"
        '
        'ResetZoomToolStripMenuItem
        '
        Me.ResetZoomToolStripMenuItem.Name = "ResetZoomToolStripMenuItem"
        Me.ResetZoomToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ResetZoomToolStripMenuItem.Text = "Reset Zoom"
        '
        'SampleInfoToolStripMenuItem
        '
        Me.SampleInfoToolStripMenuItem.Name = "SampleInfoToolStripMenuItem"
        Me.SampleInfoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SampleInfoToolStripMenuItem.Text = "Sample Summary Graph"
        '
        'txtMenuInfo
        '
        Me.txtMenuInfo.AutoSize = False
        Me.txtMenuInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMenuInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMenuInfo.Name = "txtMenuInfo"
        Me.txtMenuInfo.Size = New System.Drawing.Size(500, 15)
        '
        'myPBzoom
        '
        Me.myPBzoom.BackColor = System.Drawing.Color.Transparent
        Me.myPBzoom.Location = New System.Drawing.Point(632, 0)
        Me.myPBzoom.Name = "myPBzoom"
        Me.myPBzoom.Size = New System.Drawing.Size(47, 46)
        Me.myPBzoom.TabIndex = 4
        Me.myPBzoom.TabStop = False
        '
        'myPBHighRes
        '
        Me.myPBHighRes.Location = New System.Drawing.Point(598, 6)
        Me.myPBHighRes.Name = "myPBHighRes"
        Me.myPBHighRes.Size = New System.Drawing.Size(28, 37)
        Me.myPBHighRes.TabIndex = 3
        Me.myPBHighRes.TabStop = False
        Me.myPBHighRes.Visible = False
        '
        'toggleRepStyle
        '
        Me.toggleRepStyle.Checked = False
        Me.toggleRepStyle.Location = New System.Drawing.Point(103, 25)
        Me.toggleRepStyle.Name = "toggleRepStyle"
        Me.toggleRepStyle.Size = New System.Drawing.Size(55, 21)
        Me.toggleRepStyle.TabIndex = 13
        '
        'frmAnalyzeIM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(940, 515)
        Me.Controls.Add(Me.myPBzoom)
        Me.Controls.Add(Me.myPBHighRes)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.myMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.myMenu
        Me.Name = "frmAnalyzeIM"
        Me.Text = "OBDEREN - rapid analysis of thousands of zamples - J. Doe 07.12.2011 - www.imaging-lab" & _
    ".example"
        Me.TabControl.ResumeLayout(False)
        Me.tabFOVs.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.myPB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_TV.ResumeLayout(False)
        CType(Me.myDGchn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabInfoSettings.ResumeLayout(False)
        Me.gbInfo.ResumeLayout(False)
        Me.gbInfo.PerformLayout()
        Me.gbCellVol.ResumeLayout(False)
        Me.gbCellVol.PerformLayout()
        CType(Me.numNrEFDHarmReconstruction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCountingFrame.ResumeLayout(False)
        Me.grpCountingFrame.PerformLayout()
        CType(Me.numCFbottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCFtop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCFright, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCFleft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSet.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.myDGSetDef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myDGovlDef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TabSampleReport.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TabControlReport.ResumeLayout(False)
        Me.TReport.ResumeLayout(False)
        CType(Me.dataGridReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TReportRoi.ResumeLayout(False)
        Me.TReportCell.ResumeLayout(False)
        Me.TReportCell.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabReport.ResumeLayout(False)
        CType(Me.dgReportB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgReportA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.myMenu.ResumeLayout(False)
        Me.myMenu.PerformLayout()
        CType(Me.myPBzoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myPBHighRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
