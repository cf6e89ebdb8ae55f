Partial Class CrimeWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CrimeWizard))
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Chart", 4)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Hotspot", 1)
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Aoristic", 6)
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Timeline", 8)
        Me.ilAnalysis = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OverlaysDataSet1 = New Crime_AnalySIS.OverlaysDataSet()
        Me.OverlaysDataSet1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Wizard1 = New Divelements.WizardFramework.Wizard()
        Me.WizardPageFilter = New Divelements.WizardFramework.WizardPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveFilter = New System.Windows.Forms.Button()
        Me.btnCount = New System.Windows.Forms.Button()
        Me.lblItems = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnFilteredOverlay = New System.Windows.Forms.Button()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.lsPeriodicOverlays = New System.Windows.Forms.ListBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.btnBuild = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnRecall = New System.Windows.Forms.Button()
        Me.rtbFormula = New System.Windows.Forms.RichTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.WizardPageChart = New Divelements.WizardFramework.WizardPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.optYearly = New System.Windows.Forms.RadioButton()
        Me.optWeekly = New System.Windows.Forms.RadioButton()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.optAoristic = New System.Windows.Forms.RadioButton()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.chkSingleTime = New System.Windows.Forms.CheckBox()
        Me.cboLatestC = New System.Windows.Forms.ComboBox()
        Me.cboEarliestC = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboDateTimeC = New System.Windows.Forms.ComboBox()
        Me.WizardChartPreviewPage = New Divelements.WizardFramework.WizardPage()
        Me.WizardFinishPage = New Divelements.WizardFramework.FinishPage()
        Me.WizardPageAnalysisType = New Divelements.WizardFramework.WizardPage()
        Me.lvAnalysisType = New System.Windows.Forms.ListView()
        Me.WizardPageHotspot = New Divelements.WizardFramework.WizardPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.txtCellSize = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboIterations = New System.Windows.Forms.ComboBox()
        Me.optTIN = New System.Windows.Forms.RadioButton()
        Me.optScatterGrid = New System.Windows.Forms.RadioButton()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.optSelection = New System.Windows.Forms.RadioButton()
        Me.optOverlay = New System.Windows.Forms.RadioButton()
        Me.WizardPageAoristic = New Divelements.WizardFramework.WizardPage()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.chkTimeSpan24 = New System.Windows.Forms.CheckBox()
        Me.cboProbability = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbAoristicOverlays = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboDay3 = New System.Windows.Forms.ComboBox()
        Me.chk3 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboEndHour1 = New System.Windows.Forms.ComboBox()
        Me.cboStartHour1 = New System.Windows.Forms.ComboBox()
        Me.chk1 = New System.Windows.Forms.RadioButton()
        Me.chk4 = New System.Windows.Forms.RadioButton()
        Me.dtpLatestTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpEarliestTime = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpLatestDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpEarliestDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboLatest = New System.Windows.Forms.ComboBox()
        Me.cboEarliest = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WizardPageTimeLine = New Divelements.WizardFramework.WizardPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.lbTimeOverlays = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboHours = New System.Windows.Forms.ComboBox()
        Me.cboDays = New System.Windows.Forms.ComboBox()
        Me.dtpEndTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.cboDateTime = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.trbTime = New System.Windows.Forms.TrackBar()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.cboSpeed = New System.Windows.Forms.ComboBox()
        Me.lblIndex = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.IntroductionPage1 = New Divelements.WizardFramework.IntroductionPage()
        CType(Me.OverlaysDataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OverlaysDataSet1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Wizard1.SuspendLayout()
        Me.WizardPageFilter.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.WizardPageChart.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.WizardPageAnalysisType.SuspendLayout()
        Me.WizardPageHotspot.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.WizardPageAoristic.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.WizardPageTimeLine.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.trbTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilAnalysis
        '
        Me.ilAnalysis.ImageStream = CType(resources.GetObject("ilAnalysis.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilAnalysis.TransparentColor = System.Drawing.Color.Transparent
        Me.ilAnalysis.Images.SetKeyName(0, "Aoristic.bmp")
        Me.ilAnalysis.Images.SetKeyName(1, "Hotspot.bmp")
        Me.ilAnalysis.Images.SetKeyName(2, "Hotspots.bmp")
        Me.ilAnalysis.Images.SetKeyName(3, "PeriodicHotspots.bmp")
        Me.ilAnalysis.Images.SetKeyName(4, "Pic.bmp")
        Me.ilAnalysis.Images.SetKeyName(5, "Pic.ico")
        Me.ilAnalysis.Images.SetKeyName(6, "Probability.bmp")
        Me.ilAnalysis.Images.SetKeyName(7, "SampleWeekly.png")
        Me.ilAnalysis.Images.SetKeyName(8, "Timeline.bmp")
        '
        'OverlaysDataSet1
        '
        Me.OverlaysDataSet1.DataSetName = "OverlaysDataSet"
        Me.OverlaysDataSet1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OverlaysDataSet1BindingSource
        '
        Me.OverlaysDataSet1BindingSource.DataSource = Me.OverlaysDataSet1
        Me.OverlaysDataSet1BindingSource.Position = 0
        '
        'Wizard1
        '
        Me.Wizard1.BannerImage = CType(resources.GetObject("Wizard1.BannerImage"), System.Drawing.Image)
        Me.Wizard1.Controls.Add(Me.WizardPageChart)
        Me.Wizard1.Controls.Add(Me.WizardPageFilter)
        Me.Wizard1.Controls.Add(Me.WizardPageAoristic)
        Me.Wizard1.Controls.Add(Me.WizardChartPreviewPage)
        Me.Wizard1.Controls.Add(Me.WizardFinishPage)
        Me.Wizard1.Controls.Add(Me.WizardPageTimeLine)
        Me.Wizard1.Controls.Add(Me.WizardPageAnalysisType)
        Me.Wizard1.Controls.Add(Me.IntroductionPage1)
        Me.Wizard1.Controls.Add(Me.WizardPageHotspot)
        Me.Wizard1.Location = New System.Drawing.Point(0, 0)
        Me.Wizard1.Name = "Wizard1"
        Me.Wizard1.SelectedPage = Me.WizardChartPreviewPage
        Me.Wizard1.Size = New System.Drawing.Size(589, 417)
        Me.Wizard1.TabIndex = 0
        '
        'WizardPageFilter
        '
        Me.WizardPageFilter.Controls.Add(Me.GroupBox9)
        Me.WizardPageFilter.Controls.Add(Me.GroupBox7)
        Me.WizardPageFilter.Controls.Add(Me.GroupBox8)
        Me.WizardPageFilter.Description = "Create, Recall or Save a filter."
        Me.WizardPageFilter.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageFilter.Name = "WizardPageFilter"
        Me.WizardPageFilter.NextPage = Me.WizardPageChart
        Me.WizardPageFilter.PreviousPage = Me.WizardPageAnalysisType
        Me.WizardPageFilter.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageFilter.TabIndex = 1009
        Me.WizardPageFilter.Text = "Periodic - Filter"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.btnRemoveFilter)
        Me.GroupBox9.Controls.Add(Me.btnCount)
        Me.GroupBox9.Controls.Add(Me.lblItems)
        Me.GroupBox9.Controls.Add(Me.btnSelect)
        Me.GroupBox9.Controls.Add(Me.btnFilteredOverlay)
        Me.GroupBox9.Controls.Add(Me.btnFilter)
        Me.GroupBox9.Location = New System.Drawing.Point(148, 109)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(400, 174)
        Me.GroupBox9.TabIndex = 19
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Display"
        '
        'btnRemoveFilter
        '
        Me.btnRemoveFilter.Location = New System.Drawing.Point(92, 106)
        Me.btnRemoveFilter.Name = "btnRemoveFilter"
        Me.btnRemoveFilter.Size = New System.Drawing.Size(188, 24)
        Me.btnRemoveFilter.TabIndex = 6
        Me.btnRemoveFilter.Text = "Remove Filter from Overlay"
        Me.btnRemoveFilter.UseVisualStyleBackColor = True
        '
        'btnCount
        '
        Me.btnCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCount.Enabled = False
        Me.btnCount.Location = New System.Drawing.Point(93, 135)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(56, 24)
        Me.btnCount.TabIndex = 6
        Me.btnCount.Text = "Count"
        Me.btnCount.UseVisualStyleBackColor = True
        '
        'lblItems
        '
        Me.lblItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItems.Location = New System.Drawing.Point(155, 141)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Size = New System.Drawing.Size(125, 18)
        Me.lblItems.TabIndex = 7
        Me.lblItems.Text = "Items"
        '
        'btnSelect
        '
        Me.btnSelect.Enabled = False
        Me.btnSelect.Location = New System.Drawing.Point(92, 79)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(188, 24)
        Me.btnSelect.TabIndex = 5
        Me.btnSelect.Text = "Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnFilteredOverlay
        '
        Me.btnFilteredOverlay.Enabled = False
        Me.btnFilteredOverlay.Location = New System.Drawing.Point(92, 49)
        Me.btnFilteredOverlay.Name = "btnFilteredOverlay"
        Me.btnFilteredOverlay.Size = New System.Drawing.Size(188, 24)
        Me.btnFilteredOverlay.TabIndex = 4
        Me.btnFilteredOverlay.Text = "Create Filtered Overlay"
        Me.btnFilteredOverlay.UseVisualStyleBackColor = True
        '
        'btnFilter
        '
        Me.btnFilter.Enabled = False
        Me.btnFilter.Location = New System.Drawing.Point(92, 19)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(188, 24)
        Me.btnFilter.TabIndex = 3
        Me.btnFilter.Text = "Apply Filter to Overlay"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.lsPeriodicOverlays)
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(142, 284)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Overlays"
        '
        'lsPeriodicOverlays
        '
        Me.lsPeriodicOverlays.FormattingEnabled = True
        Me.lsPeriodicOverlays.Location = New System.Drawing.Point(7, 16)
        Me.lsPeriodicOverlays.Name = "lsPeriodicOverlays"
        Me.lsPeriodicOverlays.Size = New System.Drawing.Size(129, 264)
        Me.lsPeriodicOverlays.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnBuild)
        Me.GroupBox8.Controls.Add(Me.btnSave)
        Me.GroupBox8.Controls.Add(Me.btnRecall)
        Me.GroupBox8.Controls.Add(Me.rtbFormula)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Location = New System.Drawing.Point(148, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(400, 101)
        Me.GroupBox8.TabIndex = 20
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Filter/Formula"
        '
        'btnBuild
        '
        Me.btnBuild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuild.Location = New System.Drawing.Point(211, 71)
        Me.btnBuild.Name = "btnBuild"
        Me.btnBuild.Size = New System.Drawing.Size(57, 24)
        Me.btnBuild.TabIndex = 22
        Me.btnBuild.Text = "Build..."
        Me.btnBuild.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(337, 71)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(57, 24)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save..."
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnRecall
        '
        Me.btnRecall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRecall.Location = New System.Drawing.Point(274, 71)
        Me.btnRecall.Name = "btnRecall"
        Me.btnRecall.Size = New System.Drawing.Size(57, 24)
        Me.btnRecall.TabIndex = 21
        Me.btnRecall.Text = "Recall..."
        Me.btnRecall.UseVisualStyleBackColor = True
        '
        'rtbFormula
        '
        Me.rtbFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbFormula.Location = New System.Drawing.Point(94, 19)
        Me.rtbFormula.Name = "rtbFormula"
        Me.rtbFormula.Size = New System.Drawing.Size(300, 46)
        Me.rtbFormula.TabIndex = 19
        Me.rtbFormula.Text = ""
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.Location = New System.Drawing.Point(6, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 54)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Formula to be used for the filter:"
        '
        'WizardPageChart
        '
        Me.WizardPageChart.Controls.Add(Me.GroupBox10)
        Me.WizardPageChart.Controls.Add(Me.GroupBox11)
        Me.WizardPageChart.Description = "Select type of chart required."
        Me.WizardPageChart.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageChart.Name = "WizardPageChart"
        Me.WizardPageChart.NextPage = Me.WizardChartPreviewPage
        Me.WizardPageChart.PreviousPage = Me.WizardPageFilter
        Me.WizardPageChart.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageChart.TabIndex = 1010
        Me.WizardPageChart.Text = "Periodic Chart"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label17)
        Me.GroupBox10.Controls.Add(Me.Label18)
        Me.GroupBox10.Controls.Add(Me.optYearly)
        Me.GroupBox10.Controls.Add(Me.optWeekly)
        Me.GroupBox10.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(548, 80)
        Me.GroupBox10.TabIndex = 6
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Chart Type"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(96, 58)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(359, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Depicting the spread of incidents over 12 months for each day of the week"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(96, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(351, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Depicting the spread of incidents over 24 hours for each day of the week"
        '
        'optYearly
        '
        Me.optYearly.AutoSize = True
        Me.optYearly.Location = New System.Drawing.Point(24, 56)
        Me.optYearly.Name = "optYearly"
        Me.optYearly.Size = New System.Drawing.Size(54, 17)
        Me.optYearly.TabIndex = 2
        Me.optYearly.Text = "Yearly"
        Me.optYearly.UseVisualStyleBackColor = True
        '
        'optWeekly
        '
        Me.optWeekly.AutoSize = True
        Me.optWeekly.Checked = True
        Me.optWeekly.Location = New System.Drawing.Point(24, 24)
        Me.optWeekly.Name = "optWeekly"
        Me.optWeekly.Size = New System.Drawing.Size(61, 17)
        Me.optWeekly.TabIndex = 0
        Me.optWeekly.TabStop = True
        Me.optWeekly.Text = "Weekly"
        Me.optWeekly.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.CheckBox1)
        Me.GroupBox11.Controls.Add(Me.optAoristic)
        Me.GroupBox11.Controls.Add(Me.optSingle)
        Me.GroupBox11.Controls.Add(Me.chkSingleTime)
        Me.GroupBox11.Controls.Add(Me.cboLatestC)
        Me.GroupBox11.Controls.Add(Me.cboEarliestC)
        Me.GroupBox11.Controls.Add(Me.Label19)
        Me.GroupBox11.Controls.Add(Me.Label20)
        Me.GroupBox11.Controls.Add(Me.cboDateTimeC)
        Me.GroupBox11.Location = New System.Drawing.Point(0, 86)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(548, 195)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Date and Time Values"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(202, 157)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(278, 17)
        Me.CheckBox1.TabIndex = 19
        Me.CheckBox1.Text = "Remove where duration of the instance is > 24 hours."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'optAoristic
        '
        Me.optAoristic.Location = New System.Drawing.Point(24, 69)
        Me.optAoristic.Name = "optAoristic"
        Me.optAoristic.Size = New System.Drawing.Size(120, 56)
        Me.optAoristic.TabIndex = 1
        Me.optAoristic.Text = "Aoristic Values. Apportion incidents across the feasible timespan"
        Me.optAoristic.UseVisualStyleBackColor = True
        '
        'optSingle
        '
        Me.optSingle.Checked = True
        Me.optSingle.Location = New System.Drawing.Point(24, 21)
        Me.optSingle.Name = "optSingle"
        Me.optSingle.Size = New System.Drawing.Size(96, 40)
        Me.optSingle.TabIndex = 0
        Me.optSingle.TabStop = True
        Me.optSingle.Text = "Single Date / Time Column"
        Me.optSingle.UseVisualStyleBackColor = True
        '
        'chkSingleTime
        '
        Me.chkSingleTime.Enabled = False
        Me.chkSingleTime.Location = New System.Drawing.Point(24, 141)
        Me.chkSingleTime.Name = "chkSingleTime"
        Me.chkSingleTime.Size = New System.Drawing.Size(141, 48)
        Me.chkSingleTime.TabIndex = 5
        Me.chkSingleTime.Text = "Use ""Single Date/Time"" column if Earliest and/or Latest are blank"
        Me.chkSingleTime.UseVisualStyleBackColor = True
        '
        'cboLatestC
        '
        Me.cboLatestC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLatestC.Enabled = False
        Me.cboLatestC.FormattingEnabled = True
        Me.cboLatestC.Location = New System.Drawing.Point(328, 101)
        Me.cboLatestC.Name = "cboLatestC"
        Me.cboLatestC.Size = New System.Drawing.Size(152, 21)
        Me.cboLatestC.TabIndex = 4
        '
        'cboEarliestC
        '
        Me.cboEarliestC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarliestC.Enabled = False
        Me.cboEarliestC.FormattingEnabled = True
        Me.cboEarliestC.Location = New System.Drawing.Point(152, 101)
        Me.cboEarliestC.Name = "cboEarliestC"
        Me.cboEarliestC.Size = New System.Drawing.Size(152, 21)
        Me.cboEarliestC.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(328, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(131, 13)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "Latest Date/Time Column:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(152, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 13)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Earliest Date/Time Column:"
        '
        'cboDateTimeC
        '
        Me.cboDateTimeC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateTimeC.FormattingEnabled = True
        Me.cboDateTimeC.Location = New System.Drawing.Point(152, 29)
        Me.cboDateTimeC.Name = "cboDateTimeC"
        Me.cboDateTimeC.Size = New System.Drawing.Size(152, 21)
        Me.cboDateTimeC.TabIndex = 2
        '
        'WizardChartPreviewPage
        '
        Me.WizardChartPreviewPage.Description = "Preview of Requested Chart"
        Me.WizardChartPreviewPage.Location = New System.Drawing.Point(19, 73)
        Me.WizardChartPreviewPage.Name = "WizardChartPreviewPage"
        Me.WizardChartPreviewPage.NextPage = Me.WizardFinishPage
        Me.WizardChartPreviewPage.PreviousPage = Me.WizardPageChart
        Me.WizardChartPreviewPage.Size = New System.Drawing.Size(551, 284)
        Me.WizardChartPreviewPage.TabIndex = 1012
        Me.WizardChartPreviewPage.Text = "Preview Chart"
        '
        'WizardFinishPage
        '
        Me.WizardFinishPage.FinishText = "You have successfully completed the Sample Wizard."
        Me.WizardFinishPage.Location = New System.Drawing.Point(177, 66)
        Me.WizardFinishPage.Name = "WizardFinishPage"
        Me.WizardFinishPage.PreviousPage = Me.WizardChartPreviewPage
        Me.WizardFinishPage.Size = New System.Drawing.Size(399, 291)
        Me.WizardFinishPage.TabIndex = 1006
        Me.WizardFinishPage.Text = "Completing the Sample Wizard"
        '
        'WizardPageAnalysisType
        '
        Me.WizardPageAnalysisType.AllowMovePrevious = False
        Me.WizardPageAnalysisType.Controls.Add(Me.lvAnalysisType)
        Me.WizardPageAnalysisType.Description = "Select type of analysis to be performed."
        Me.WizardPageAnalysisType.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageAnalysisType.Name = "WizardPageAnalysisType"
        Me.WizardPageAnalysisType.NextPage = Me.WizardPageHotspot
        Me.WizardPageAnalysisType.PreviousPage = Me.WizardPageChart
        Me.WizardPageAnalysisType.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageAnalysisType.TabIndex = 1005
        Me.WizardPageAnalysisType.Text = "Crime Analysis - Type"
        '
        'lvAnalysisType
        '
        Me.lvAnalysisType.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8})
        Me.lvAnalysisType.LargeImageList = Me.ilAnalysis
        Me.lvAnalysisType.Location = New System.Drawing.Point(0, 3)
        Me.lvAnalysisType.MultiSelect = False
        Me.lvAnalysisType.Name = "lvAnalysisType"
        Me.lvAnalysisType.Size = New System.Drawing.Size(548, 278)
        Me.lvAnalysisType.SmallImageList = Me.ilAnalysis
        Me.lvAnalysisType.TabIndex = 0
        Me.lvAnalysisType.TileSize = New System.Drawing.Size(2, 2)
        Me.lvAnalysisType.UseCompatibleStateImageBehavior = False
        '
        'WizardPageHotspot
        '
        Me.WizardPageHotspot.Controls.Add(Me.GroupBox14)
        Me.WizardPageHotspot.Controls.Add(Me.GroupBox12)
        Me.WizardPageHotspot.Controls.Add(Me.GroupBox13)
        Me.WizardPageHotspot.Description = "This should be a piece of descriptive text about this page."
        Me.WizardPageHotspot.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageHotspot.Name = "WizardPageHotspot"
        Me.WizardPageHotspot.NextPage = Me.WizardFinishPage
        Me.WizardPageHotspot.PreviousPage = Me.WizardPageFilter
        Me.WizardPageHotspot.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageHotspot.TabIndex = 1011
        Me.WizardPageHotspot.Text = "Wizard Page"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label23)
        Me.GroupBox14.Controls.Add(Me.ComboBox4)
        Me.GroupBox14.Controls.Add(Me.RadioButton1)
        Me.GroupBox14.Controls.Add(Me.RadioButton2)
        Me.GroupBox14.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(545, 74)
        Me.GroupBox14.TabIndex = 33
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "GroupBox14"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(120, 31)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(39, 13)
        Me.Label23.TabIndex = 36
        Me.Label23.Text = "Quality"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"1", "2", "3"})
        Me.ComboBox4.Location = New System.Drawing.Point(168, 27)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(32, 21)
        Me.ComboBox4.TabIndex = 35
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(32, 43)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(69, 17)
        Me.RadioButton1.TabIndex = 34
        Me.RadioButton1.Text = "Selection"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(32, 19)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton2.TabIndex = 33
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Overlay"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.txtCellSize)
        Me.GroupBox12.Controls.Add(Me.Label21)
        Me.GroupBox12.Controls.Add(Me.Label22)
        Me.GroupBox12.Controls.Add(Me.cboIterations)
        Me.GroupBox12.Controls.Add(Me.optTIN)
        Me.GroupBox12.Controls.Add(Me.optScatterGrid)
        Me.GroupBox12.Location = New System.Drawing.Point(3, 185)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(545, 96)
        Me.GroupBox12.TabIndex = 28
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Display Hotspots as:"
        '
        'txtCellSize
        '
        Me.txtCellSize.Location = New System.Drawing.Point(192, 32)
        Me.txtCellSize.Name = "txtCellSize"
        Me.txtCellSize.Size = New System.Drawing.Size(40, 20)
        Me.txtCellSize.TabIndex = 29
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(120, 34)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(69, 13)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Grid Cell Size"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(96, 64)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(57, 13)
        Me.Label22.TabIndex = 25
        Me.Label22.Text = "Resolution"
        '
        'cboIterations
        '
        Me.cboIterations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIterations.Enabled = False
        Me.cboIterations.FormattingEnabled = True
        Me.cboIterations.Items.AddRange(New Object() {"Low", "Medium", "High"})
        Me.cboIterations.Location = New System.Drawing.Point(160, 64)
        Me.cboIterations.Name = "cboIterations"
        Me.cboIterations.Size = New System.Drawing.Size(72, 21)
        Me.cboIterations.TabIndex = 24
        '
        'optTIN
        '
        Me.optTIN.AutoSize = True
        Me.optTIN.Location = New System.Drawing.Point(32, 64)
        Me.optTIN.Name = "optTIN"
        Me.optTIN.Size = New System.Drawing.Size(43, 17)
        Me.optTIN.TabIndex = 27
        Me.optTIN.Text = "TIN"
        Me.optTIN.UseVisualStyleBackColor = True
        '
        'optScatterGrid
        '
        Me.optScatterGrid.AutoSize = True
        Me.optScatterGrid.Checked = True
        Me.optScatterGrid.Location = New System.Drawing.Point(32, 32)
        Me.optScatterGrid.Name = "optScatterGrid"
        Me.optScatterGrid.Size = New System.Drawing.Size(81, 17)
        Me.optScatterGrid.TabIndex = 1
        Me.optScatterGrid.TabStop = True
        Me.optScatterGrid.Text = "Scatter Grid"
        Me.optScatterGrid.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.optSelection)
        Me.GroupBox13.Controls.Add(Me.optOverlay)
        Me.GroupBox13.Location = New System.Drawing.Point(3, 95)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(545, 72)
        Me.GroupBox13.TabIndex = 27
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Create Hotspots from:"
        '
        'optSelection
        '
        Me.optSelection.AutoSize = True
        Me.optSelection.Location = New System.Drawing.Point(136, 40)
        Me.optSelection.Name = "optSelection"
        Me.optSelection.Size = New System.Drawing.Size(69, 17)
        Me.optSelection.TabIndex = 23
        Me.optSelection.Text = "Selection"
        Me.optSelection.UseVisualStyleBackColor = True
        '
        'optOverlay
        '
        Me.optOverlay.AutoSize = True
        Me.optOverlay.Checked = True
        Me.optOverlay.Location = New System.Drawing.Point(32, 40)
        Me.optOverlay.Name = "optOverlay"
        Me.optOverlay.Size = New System.Drawing.Size(61, 17)
        Me.optOverlay.TabIndex = 22
        Me.optOverlay.TabStop = True
        Me.optOverlay.Text = "Overlay"
        Me.optOverlay.UseVisualStyleBackColor = True
        '
        'WizardPageAoristic
        '
        Me.WizardPageAoristic.Controls.Add(Me.GroupBox15)
        Me.WizardPageAoristic.Controls.Add(Me.GroupBox5)
        Me.WizardPageAoristic.Controls.Add(Me.GroupBox2)
        Me.WizardPageAoristic.Controls.Add(Me.GroupBox1)
        Me.WizardPageAoristic.Description = "Enter analysis conditions"
        Me.WizardPageAoristic.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageAoristic.Name = "WizardPageAoristic"
        Me.WizardPageAoristic.NextPage = Me.WizardFinishPage
        Me.WizardPageAoristic.PreviousPage = Me.WizardPageAnalysisType
        Me.WizardPageAoristic.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageAoristic.TabIndex = 1007
        Me.WizardPageAoristic.Text = "Aoristic - Conditions"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.chkTimeSpan24)
        Me.GroupBox15.Controls.Add(Me.cboProbability)
        Me.GroupBox15.Controls.Add(Me.Label3)
        Me.GroupBox15.Location = New System.Drawing.Point(149, 222)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(401, 61)
        Me.GroupBox15.TabIndex = 9
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Filter Options"
        '
        'chkTimeSpan24
        '
        Me.chkTimeSpan24.AutoSize = True
        Me.chkTimeSpan24.Checked = True
        Me.chkTimeSpan24.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTimeSpan24.Location = New System.Drawing.Point(12, 23)
        Me.chkTimeSpan24.Name = "chkTimeSpan24"
        Me.chkTimeSpan24.Size = New System.Drawing.Size(154, 30)
        Me.chkTimeSpan24.TabIndex = 32
        Me.chkTimeSpan24.Text = "Remove where duration of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the instance is > 24 hours."
        Me.chkTimeSpan24.UseVisualStyleBackColor = True
        '
        'cboProbability
        '
        Me.cboProbability.FormattingEnabled = True
        Me.cboProbability.Items.AddRange(New Object() {"All", "0", "0.2", "0.4", "0.6", "0.8"})
        Me.cboProbability.Location = New System.Drawing.Point(343, 28)
        Me.cboProbability.Name = "cboProbability"
        Me.cboProbability.Size = New System.Drawing.Size(48, 21)
        Me.cboProbability.TabIndex = 31
        Me.cboProbability.Text = "All"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(256, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Base Probability"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lbAoristicOverlays)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(142, 284)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Overlays"
        '
        'lbAoristicOverlays
        '
        Me.lbAoristicOverlays.FormattingEnabled = True
        Me.lbAoristicOverlays.Location = New System.Drawing.Point(7, 16)
        Me.lbAoristicOverlays.Name = "lbAoristicOverlays"
        Me.lbAoristicOverlays.Size = New System.Drawing.Size(129, 264)
        Me.lbAoristicOverlays.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboDay3)
        Me.GroupBox2.Controls.Add(Me.chk3)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboEndHour1)
        Me.GroupBox2.Controls.Add(Me.cboStartHour1)
        Me.GroupBox2.Controls.Add(Me.chk1)
        Me.GroupBox2.Controls.Add(Me.chk4)
        Me.GroupBox2.Controls.Add(Me.dtpLatestTime)
        Me.GroupBox2.Controls.Add(Me.dtpEarliestTime)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.dtpLatestDate)
        Me.GroupBox2.Controls.Add(Me.dtpEarliestDate)
        Me.GroupBox2.Location = New System.Drawing.Point(148, 77)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(403, 143)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analysis Conditions"
        '
        'cboDay3
        '
        Me.cboDay3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDay3.FormattingEnabled = True
        Me.cboDay3.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cboDay3.Location = New System.Drawing.Point(146, 114)
        Me.cboDay3.Name = "cboDay3"
        Me.cboDay3.Size = New System.Drawing.Size(88, 21)
        Me.cboDay3.TabIndex = 27
        '
        'chk3
        '
        Me.chk3.AutoSize = True
        Me.chk3.Location = New System.Drawing.Point(6, 115)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(92, 17)
        Me.chk3.TabIndex = 26
        Me.chk3.Text = "At any time on"
        Me.chk3.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(237, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 13)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "disregarding the day"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(141, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "and"
        '
        'cboEndHour1
        '
        Me.cboEndHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEndHour1.FormattingEnabled = True
        Me.cboEndHour1.Items.AddRange(New Object() {"01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00", "24:00"})
        Me.cboEndHour1.Location = New System.Drawing.Point(178, 76)
        Me.cboEndHour1.Name = "cboEndHour1"
        Me.cboEndHour1.Size = New System.Drawing.Size(56, 21)
        Me.cboEndHour1.TabIndex = 23
        '
        'cboStartHour1
        '
        Me.cboStartHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartHour1.FormattingEnabled = True
        Me.cboStartHour1.Items.AddRange(New Object() {"01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00", "24:00"})
        Me.cboStartHour1.Location = New System.Drawing.Point(79, 76)
        Me.cboStartHour1.Name = "cboStartHour1"
        Me.cboStartHour1.Size = New System.Drawing.Size(56, 21)
        Me.cboStartHour1.TabIndex = 22
        '
        'chk1
        '
        Me.chk1.AutoSize = True
        Me.chk1.Location = New System.Drawing.Point(6, 78)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(67, 17)
        Me.chk1.TabIndex = 21
        Me.chk1.Text = "Between"
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk4
        '
        Me.chk4.AutoSize = True
        Me.chk4.Checked = True
        Me.chk4.Location = New System.Drawing.Point(6, 41)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(67, 17)
        Me.chk4.TabIndex = 20
        Me.chk4.TabStop = True
        Me.chk4.Text = "Between"
        Me.chk4.UseVisualStyleBackColor = True
        '
        'dtpLatestTime
        '
        Me.dtpLatestTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpLatestTime.Location = New System.Drawing.Point(331, 41)
        Me.dtpLatestTime.Name = "dtpLatestTime"
        Me.dtpLatestTime.ShowUpDown = True
        Me.dtpLatestTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpLatestTime.TabIndex = 19
        Me.dtpLatestTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'dtpEarliestTime
        '
        Me.dtpEarliestTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpEarliestTime.Location = New System.Drawing.Point(170, 41)
        Me.dtpEarliestTime.Name = "dtpEarliestTime"
        Me.dtpEarliestTime.ShowUpDown = True
        Me.dtpEarliestTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpEarliestTime.TabIndex = 16
        Me.dtpEarliestTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(237, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Latest Committed"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(76, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Earliest Committed"
        '
        'dtpLatestDate
        '
        Me.dtpLatestDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLatestDate.Location = New System.Drawing.Point(240, 41)
        Me.dtpLatestDate.Name = "dtpLatestDate"
        Me.dtpLatestDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpLatestDate.TabIndex = 18
        '
        'dtpEarliestDate
        '
        Me.dtpEarliestDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEarliestDate.Location = New System.Drawing.Point(79, 41)
        Me.dtpEarliestDate.Name = "dtpEarliestDate"
        Me.dtpEarliestDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpEarliestDate.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboLatest)
        Me.GroupBox1.Controls.Add(Me.cboEarliest)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(148, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 70)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Schema Columns"
        '
        'cboLatest
        '
        Me.cboLatest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLatest.FormattingEnabled = True
        Me.cboLatest.Location = New System.Drawing.Point(243, 35)
        Me.cboLatest.Name = "cboLatest"
        Me.cboLatest.Size = New System.Drawing.Size(152, 21)
        Me.cboLatest.TabIndex = 3
        '
        'cboEarliest
        '
        Me.cboEarliest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarliest.FormattingEnabled = True
        Me.cboEarliest.Location = New System.Drawing.Point(14, 35)
        Me.cboEarliest.Name = "cboEarliest"
        Me.cboEarliest.Size = New System.Drawing.Size(152, 21)
        Me.cboEarliest.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(240, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Latest Date/Time Column:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Earliest Date/Time Column:"
        '
        'WizardPageTimeLine
        '
        Me.WizardPageTimeLine.Controls.Add(Me.GroupBox6)
        Me.WizardPageTimeLine.Controls.Add(Me.GroupBox3)
        Me.WizardPageTimeLine.Controls.Add(Me.GroupBox4)
        Me.WizardPageTimeLine.Description = "Select conditions for play back"
        Me.WizardPageTimeLine.Location = New System.Drawing.Point(19, 73)
        Me.WizardPageTimeLine.Name = "WizardPageTimeLine"
        Me.WizardPageTimeLine.NextPage = Me.WizardPageFilter
        Me.WizardPageTimeLine.PreviousPage = Me.WizardPageAnalysisType
        Me.WizardPageTimeLine.Size = New System.Drawing.Size(551, 284)
        Me.WizardPageTimeLine.TabIndex = 1008
        Me.WizardPageTimeLine.Text = "TimeLine - Conditions"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lbTimeOverlays)
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(142, 284)
        Me.GroupBox6.TabIndex = 24
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Overlays"
        '
        'lbTimeOverlays
        '
        Me.lbTimeOverlays.FormattingEnabled = True
        Me.lbTimeOverlays.Location = New System.Drawing.Point(7, 16)
        Me.lbTimeOverlays.Name = "lbTimeOverlays"
        Me.lbTimeOverlays.Size = New System.Drawing.Size(129, 264)
        Me.lbTimeOverlays.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.cboHours)
        Me.GroupBox3.Controls.Add(Me.cboDays)
        Me.GroupBox3.Controls.Add(Me.dtpEndTime)
        Me.GroupBox3.Controls.Add(Me.dtpStartTime)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.dtpEndDate)
        Me.GroupBox3.Controls.Add(Me.dtpStartDate)
        Me.GroupBox3.Controls.Add(Me.cboDateTime)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(148, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(403, 107)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Analysis Period"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(349, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Hours"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(301, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Days"
        '
        'cboHours
        '
        Me.cboHours.FormattingEnabled = True
        Me.cboHours.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6"})
        Me.cboHours.Location = New System.Drawing.Point(354, 34)
        Me.cboHours.Name = "cboHours"
        Me.cboHours.Size = New System.Drawing.Size(40, 21)
        Me.cboHours.TabIndex = 13
        '
        'cboDays
        '
        Me.cboDays.FormattingEnabled = True
        Me.cboDays.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "14", "28"})
        Me.cboDays.Location = New System.Drawing.Point(303, 34)
        Me.cboDays.Name = "cboDays"
        Me.cboDays.Size = New System.Drawing.Size(40, 21)
        Me.cboDays.TabIndex = 12
        '
        'dtpEndTime
        '
        Me.dtpEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpEndTime.Location = New System.Drawing.Point(330, 75)
        Me.dtpEndTime.Name = "dtpEndTime"
        Me.dtpEndTime.ShowUpDown = True
        Me.dtpEndTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpEndTime.TabIndex = 9
        Me.dtpEndTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'dtpStartTime
        '
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpStartTime.Location = New System.Drawing.Point(114, 75)
        Me.dtpStartTime.Name = "dtpStartTime"
        Me.dtpStartTime.ShowUpDown = True
        Me.dtpStartTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpStartTime.TabIndex = 6
        Me.dtpStartTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(242, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Finish"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Start"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(242, 75)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpEndDate.TabIndex = 8
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(26, 75)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpStartDate.TabIndex = 5
        '
        'cboDateTime
        '
        Me.cboDateTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateTime.FormattingEnabled = True
        Me.cboDateTime.Location = New System.Drawing.Point(23, 34)
        Me.cboDateTime.Name = "cboDateTime"
        Me.cboDateTime.Size = New System.Drawing.Size(152, 21)
        Me.cboDateTime.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(239, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 32)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Time Increment"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Date/Time Column:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.trbTime)
        Me.GroupBox4.Controls.Add(Me.lblSpeed)
        Me.GroupBox4.Controls.Add(Me.cboSpeed)
        Me.GroupBox4.Controls.Add(Me.lblIndex)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.btnPlay)
        Me.GroupBox4.Controls.Add(Me.lblCurrent)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Location = New System.Drawing.Point(148, 113)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(403, 171)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Play Back"
        '
        'trbTime
        '
        Me.trbTime.Location = New System.Drawing.Point(11, 84)
        Me.trbTime.Name = "trbTime"
        Me.trbTime.Size = New System.Drawing.Size(383, 45)
        Me.trbTime.TabIndex = 26
        Me.trbTime.TickFrequency = 10
        Me.trbTime.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(85, 27)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(38, 13)
        Me.lblSpeed.TabIndex = 25
        Me.lblSpeed.Text = "Speed"
        '
        'cboSpeed
        '
        Me.cboSpeed.FormattingEnabled = True
        Me.cboSpeed.Items.AddRange(New Object() {"x1", "x2", "x4", "x8", "x10"})
        Me.cboSpeed.Location = New System.Drawing.Point(89, 40)
        Me.cboSpeed.Name = "cboSpeed"
        Me.cboSpeed.Size = New System.Drawing.Size(58, 21)
        Me.cboSpeed.TabIndex = 24
        Me.cboSpeed.Text = "x1"
        '
        'lblIndex
        '
        Me.lblIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndex.Location = New System.Drawing.Point(363, 39)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(27, 22)
        Me.lblIndex.TabIndex = 17
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(358, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Index:"
        '
        'btnPlay
        '
        Me.btnPlay.Location = New System.Drawing.Point(11, 34)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(72, 31)
        Me.btnPlay.TabIndex = 23
        Me.btnPlay.Text = "Play"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'lblCurrent
        '
        Me.lblCurrent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurrent.Location = New System.Drawing.Point(206, 39)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(130, 22)
        Me.lblCurrent.TabIndex = 17
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(203, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(98, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Current Date/Time:"
        '
        'IntroductionPage1
        '
        Me.IntroductionPage1.IntroductionText = "This wizard helps you perform a task by providing an intuitive interface for confi" & _
            "guring how the task is performed."
        Me.IntroductionPage1.Location = New System.Drawing.Point(177, 66)
        Me.IntroductionPage1.Name = "IntroductionPage1"
        Me.IntroductionPage1.NextPage = Me.WizardPageChart
        Me.IntroductionPage1.Size = New System.Drawing.Size(399, 291)
        Me.IntroductionPage1.TabIndex = 1004
        Me.IntroductionPage1.Text = "Welcome to the Sample Wizard"
        Me.IntroductionPage1.Visible = False
        '
        'CrimeWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 417)
        Me.ControlBox = False
        Me.Controls.Add(Me.Wizard1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CrimeWizard"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "CrimeWizard"
        CType(Me.OverlaysDataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OverlaysDataSet1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Wizard1.ResumeLayout(False)
        Me.WizardPageFilter.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.WizardPageChart.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.WizardPageAnalysisType.ResumeLayout(False)
        Me.WizardPageHotspot.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.WizardPageAoristic.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.WizardPageTimeLine.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.trbTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
