<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsPeriodic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsPeriodic))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnClear1stGeneralQuery = New System.Windows.Forms.Button()
        Me.cboLastXDaysCols = New System.Windows.Forms.ComboBox()
        Me.LabelDays = New System.Windows.Forms.Label()
        Me.cboPastNumOfDays = New System.Windows.Forms.ComboBox()
        Me.LabelDuringPastDays = New System.Windows.Forms.Label()
        Me.btnClearLastXDaysQuery = New System.Windows.Forms.Button()
        Me.LabelLastXDates = New System.Windows.Forms.Label()
        Me.cboAndOrLastXDays = New System.Windows.Forms.ComboBox()
        Me.btnClearBetweenDatesQuery = New System.Windows.Forms.Button()
        Me.cboAndOrBetweenDates = New System.Windows.Forms.ComboBox()
        Me.cboBetweenDateTimeCols = New System.Windows.Forms.ComboBox()
        Me.dtpBetweenDate2 = New System.Windows.Forms.DateTimePicker()
        Me.LabelAnd = New System.Windows.Forms.Label()
        Me.dtpBetweenDate1 = New System.Windows.Forms.DateTimePicker()
        Me.cboAndOr2ndGeneralQuery = New System.Windows.Forms.ComboBox()
        Me.txtVal22 = New System.Windows.Forms.TextBox()
        Me.txtVal11 = New System.Windows.Forms.TextBox()
        Me.txtCol22 = New System.Windows.Forms.TextBox()
        Me.txtCol11 = New System.Windows.Forms.TextBox()
        Me.dtpInsertDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClear2ndGeneralQuery = New System.Windows.Forms.Button()
        Me.btnAddValue = New System.Windows.Forms.Button()
        Me.btnRecall = New System.Windows.Forms.Button()
        Me.btnAddColumn = New System.Windows.Forms.Button()
        Me.txtVal2 = New System.Windows.Forms.TextBox()
        Me.txtCol2 = New System.Windows.Forms.TextBox()
        Me.cboTest2 = New System.Windows.Forms.ComboBox()
        Me.cboTest1 = New System.Windows.Forms.ComboBox()
        Me.txtVal1 = New System.Windows.Forms.TextBox()
        Me.txtCol1 = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstColumns = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwValues = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rtbFormula = New System.Windows.Forms.RichTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblValuesCaption = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelBetweenDates = New System.Windows.Forms.Label()
        Me.cboOverlays = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnRemoveFilter = New System.Windows.Forms.Button()
        Me.btnHotspot2 = New System.Windows.Forms.Button()
        Me.btnPeriodic = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboIterations = New System.Windows.Forms.ComboBox()
        Me.optSelection = New System.Windows.Forms.RadioButton()
        Me.optOverlay = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnFilteredOverlay = New System.Windows.Forms.Button()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.lblItems = New System.Windows.Forms.Label()
        Me.btnCount = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnClear1stGeneralQuery)
        Me.GroupBox1.Controls.Add(Me.cboLastXDaysCols)
        Me.GroupBox1.Controls.Add(Me.LabelDays)
        Me.GroupBox1.Controls.Add(Me.cboPastNumOfDays)
        Me.GroupBox1.Controls.Add(Me.LabelDuringPastDays)
        Me.GroupBox1.Controls.Add(Me.btnClearLastXDaysQuery)
        Me.GroupBox1.Controls.Add(Me.LabelLastXDates)
        Me.GroupBox1.Controls.Add(Me.cboAndOrLastXDays)
        Me.GroupBox1.Controls.Add(Me.btnClearBetweenDatesQuery)
        Me.GroupBox1.Controls.Add(Me.cboAndOrBetweenDates)
        Me.GroupBox1.Controls.Add(Me.cboBetweenDateTimeCols)
        Me.GroupBox1.Controls.Add(Me.dtpBetweenDate2)
        Me.GroupBox1.Controls.Add(Me.LabelAnd)
        Me.GroupBox1.Controls.Add(Me.dtpBetweenDate1)
        Me.GroupBox1.Controls.Add(Me.cboAndOr2ndGeneralQuery)
        Me.GroupBox1.Controls.Add(Me.txtVal22)
        Me.GroupBox1.Controls.Add(Me.txtVal11)
        Me.GroupBox1.Controls.Add(Me.txtCol22)
        Me.GroupBox1.Controls.Add(Me.txtCol11)
        Me.GroupBox1.Controls.Add(Me.dtpInsertDate)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.btnClear2ndGeneralQuery)
        Me.GroupBox1.Controls.Add(Me.btnAddValue)
        Me.GroupBox1.Controls.Add(Me.btnRecall)
        Me.GroupBox1.Controls.Add(Me.btnAddColumn)
        Me.GroupBox1.Controls.Add(Me.txtVal2)
        Me.GroupBox1.Controls.Add(Me.txtCol2)
        Me.GroupBox1.Controls.Add(Me.cboTest2)
        Me.GroupBox1.Controls.Add(Me.cboTest1)
        Me.GroupBox1.Controls.Add(Me.txtVal1)
        Me.GroupBox1.Controls.Add(Me.txtCol1)
        Me.GroupBox1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox1.Controls.Add(Me.rtbFormula)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblValuesCaption)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LabelBetweenDates)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 483)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnClear1stGeneralQuery
        '
        Me.btnClear1stGeneralQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear1stGeneralQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear1stGeneralQuery.ForeColor = System.Drawing.Color.Red
        Me.btnClear1stGeneralQuery.Location = New System.Drawing.Point(155, 314)
        Me.btnClear1stGeneralQuery.Name = "btnClear1stGeneralQuery"
        Me.btnClear1stGeneralQuery.Size = New System.Drawing.Size(20, 20)
        Me.btnClear1stGeneralQuery.TabIndex = 50
        Me.btnClear1stGeneralQuery.Text = "X"
        Me.btnClear1stGeneralQuery.UseVisualStyleBackColor = True
        '
        'cboLastXDaysCols
        '
        Me.cboLastXDaysCols.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastXDaysCols.FormattingEnabled = True
        Me.cboLastXDaysCols.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboLastXDaysCols.Location = New System.Drawing.Point(413, 396)
        Me.cboLastXDaysCols.Name = "cboLastXDaysCols"
        Me.cboLastXDaysCols.Size = New System.Drawing.Size(126, 21)
        Me.cboLastXDaysCols.TabIndex = 49
        '
        'LabelDays
        '
        Me.LabelDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDays.Location = New System.Drawing.Point(372, 400)
        Me.LabelDays.Name = "LabelDays"
        Me.LabelDays.Size = New System.Drawing.Size(32, 23)
        Me.LabelDays.TabIndex = 48
        Me.LabelDays.Text = "days."
        '
        'cboPastNumOfDays
        '
        Me.cboPastNumOfDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboPastNumOfDays.FormattingEnabled = True
        Me.cboPastNumOfDays.Location = New System.Drawing.Point(317, 396)
        Me.cboPastNumOfDays.Name = "cboPastNumOfDays"
        Me.cboPastNumOfDays.Size = New System.Drawing.Size(48, 21)
        Me.cboPastNumOfDays.TabIndex = 47
        '
        'LabelDuringPastDays
        '
        Me.LabelDuringPastDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDuringPastDays.Location = New System.Drawing.Point(184, 400)
        Me.LabelDuringPastDays.Name = "LabelDuringPastDays"
        Me.LabelDuringPastDays.Size = New System.Drawing.Size(88, 23)
        Me.LabelDuringPastDays.TabIndex = 46
        Me.LabelDuringPastDays.Text = "During the past "
        '
        'btnClearLastXDaysQuery
        '
        Me.btnClearLastXDaysQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearLastXDaysQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearLastXDaysQuery.ForeColor = System.Drawing.Color.Red
        Me.btnClearLastXDaysQuery.Location = New System.Drawing.Point(155, 397)
        Me.btnClearLastXDaysQuery.Name = "btnClearLastXDaysQuery"
        Me.btnClearLastXDaysQuery.Size = New System.Drawing.Size(20, 20)
        Me.btnClearLastXDaysQuery.TabIndex = 46
        Me.btnClearLastXDaysQuery.Text = "X"
        Me.btnClearLastXDaysQuery.UseVisualStyleBackColor = True
        '
        'LabelLastXDates
        '
        Me.LabelLastXDates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLastXDates.Location = New System.Drawing.Point(68, 400)
        Me.LabelLastXDates.Name = "LabelLastXDates"
        Me.LabelLastXDates.Size = New System.Drawing.Size(84, 21)
        Me.LabelLastXDates.TabIndex = 45
        Me.LabelLastXDates.Text = "Last 'X' Days:"
        '
        'cboAndOrLastXDays
        '
        Me.cboAndOrLastXDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboAndOrLastXDays.Enabled = False
        Me.cboAndOrLastXDays.FormattingEnabled = True
        Me.cboAndOrLastXDays.Items.AddRange(New Object() {"And", "Or"})
        Me.cboAndOrLastXDays.Location = New System.Drawing.Point(16, 398)
        Me.cboAndOrLastXDays.Name = "cboAndOrLastXDays"
        Me.cboAndOrLastXDays.Size = New System.Drawing.Size(46, 21)
        Me.cboAndOrLastXDays.TabIndex = 44
        '
        'btnClearBetweenDatesQuery
        '
        Me.btnClearBetweenDatesQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearBetweenDatesQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearBetweenDatesQuery.ForeColor = System.Drawing.Color.Red
        Me.btnClearBetweenDatesQuery.Location = New System.Drawing.Point(155, 369)
        Me.btnClearBetweenDatesQuery.Name = "btnClearBetweenDatesQuery"
        Me.btnClearBetweenDatesQuery.Size = New System.Drawing.Size(20, 20)
        Me.btnClearBetweenDatesQuery.TabIndex = 43
        Me.btnClearBetweenDatesQuery.Text = "X"
        Me.btnClearBetweenDatesQuery.UseVisualStyleBackColor = True
        '
        'cboAndOrBetweenDates
        '
        Me.cboAndOrBetweenDates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboAndOrBetweenDates.Enabled = False
        Me.cboAndOrBetweenDates.FormattingEnabled = True
        Me.cboAndOrBetweenDates.Items.AddRange(New Object() {"And", "Or"})
        Me.cboAndOrBetweenDates.Location = New System.Drawing.Point(16, 368)
        Me.cboAndOrBetweenDates.Name = "cboAndOrBetweenDates"
        Me.cboAndOrBetweenDates.Size = New System.Drawing.Size(46, 21)
        Me.cboAndOrBetweenDates.TabIndex = 42
        '
        'cboBetweenDateTimeCols
        '
        Me.cboBetweenDateTimeCols.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBetweenDateTimeCols.FormattingEnabled = True
        Me.cboBetweenDateTimeCols.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboBetweenDateTimeCols.Location = New System.Drawing.Point(413, 368)
        Me.cboBetweenDateTimeCols.Name = "cboBetweenDateTimeCols"
        Me.cboBetweenDateTimeCols.Size = New System.Drawing.Size(126, 21)
        Me.cboBetweenDateTimeCols.TabIndex = 41
        '
        'dtpBetweenDate2
        '
        Me.dtpBetweenDate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpBetweenDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBetweenDate2.Location = New System.Drawing.Point(317, 369)
        Me.dtpBetweenDate2.Name = "dtpBetweenDate2"
        Me.dtpBetweenDate2.Size = New System.Drawing.Size(88, 20)
        Me.dtpBetweenDate2.TabIndex = 40
        '
        'LabelAnd
        '
        Me.LabelAnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelAnd.Location = New System.Drawing.Point(280, 372)
        Me.LabelAnd.Name = "LabelAnd"
        Me.LabelAnd.Size = New System.Drawing.Size(33, 18)
        Me.LabelAnd.TabIndex = 39
        Me.LabelAnd.Text = "And"
        '
        'dtpBetweenDate1
        '
        Me.dtpBetweenDate1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpBetweenDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBetweenDate1.Location = New System.Drawing.Point(184, 369)
        Me.dtpBetweenDate1.Name = "dtpBetweenDate1"
        Me.dtpBetweenDate1.Size = New System.Drawing.Size(88, 20)
        Me.dtpBetweenDate1.TabIndex = 38
        '
        'cboAndOr2ndGeneralQuery
        '
        Me.cboAndOr2ndGeneralQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboAndOr2ndGeneralQuery.Enabled = False
        Me.cboAndOr2ndGeneralQuery.FormattingEnabled = True
        Me.cboAndOr2ndGeneralQuery.Items.AddRange(New Object() {"And", "Or"})
        Me.cboAndOr2ndGeneralQuery.Location = New System.Drawing.Point(16, 338)
        Me.cboAndOr2ndGeneralQuery.Name = "cboAndOr2ndGeneralQuery"
        Me.cboAndOr2ndGeneralQuery.Size = New System.Drawing.Size(46, 21)
        Me.cboAndOr2ndGeneralQuery.TabIndex = 36
        '
        'txtVal22
        '
        Me.txtVal22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal22.Enabled = False
        Me.txtVal22.Location = New System.Drawing.Point(413, 340)
        Me.txtVal22.Name = "txtVal22"
        Me.txtVal22.Size = New System.Drawing.Size(126, 20)
        Me.txtVal22.TabIndex = 35
        '
        'txtVal11
        '
        Me.txtVal11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal11.Location = New System.Drawing.Point(413, 314)
        Me.txtVal11.Name = "txtVal11"
        Me.txtVal11.Size = New System.Drawing.Size(126, 20)
        Me.txtVal11.TabIndex = 34
        '
        'txtCol22
        '
        Me.txtCol22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol22.Enabled = False
        Me.txtCol22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCol22.Location = New System.Drawing.Point(183, 340)
        Me.txtCol22.Name = "txtCol22"
        Me.txtCol22.Size = New System.Drawing.Size(126, 20)
        Me.txtCol22.TabIndex = 33
        '
        'txtCol11
        '
        Me.txtCol11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol11.Location = New System.Drawing.Point(183, 314)
        Me.txtCol11.Name = "txtCol11"
        Me.txtCol11.Size = New System.Drawing.Size(126, 20)
        Me.txtCol11.TabIndex = 32
        '
        'dtpInsertDate
        '
        Me.dtpInsertDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpInsertDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInsertDate.Location = New System.Drawing.Point(451, 288)
        Me.dtpInsertDate.Name = "dtpInsertDate"
        Me.dtpInsertDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpInsertDate.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(248, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Filter"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(476, 426)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(57, 24)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Save..."
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClear2ndGeneralQuery
        '
        Me.btnClear2ndGeneralQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear2ndGeneralQuery.Enabled = False
        Me.btnClear2ndGeneralQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear2ndGeneralQuery.ForeColor = System.Drawing.Color.Red
        Me.btnClear2ndGeneralQuery.Location = New System.Drawing.Point(155, 341)
        Me.btnClear2ndGeneralQuery.Name = "btnClear2ndGeneralQuery"
        Me.btnClear2ndGeneralQuery.Size = New System.Drawing.Size(20, 20)
        Me.btnClear2ndGeneralQuery.TabIndex = 27
        Me.btnClear2ndGeneralQuery.Text = "X"
        Me.btnClear2ndGeneralQuery.UseVisualStyleBackColor = True
        '
        'btnAddValue
        '
        Me.btnAddValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddValue.Enabled = False
        Me.btnAddValue.Location = New System.Drawing.Point(490, 259)
        Me.btnAddValue.Name = "btnAddValue"
        Me.btnAddValue.Size = New System.Drawing.Size(49, 24)
        Me.btnAddValue.TabIndex = 25
        Me.btnAddValue.Text = "Add"
        Me.btnAddValue.UseVisualStyleBackColor = True
        '
        'btnRecall
        '
        Me.btnRecall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRecall.Location = New System.Drawing.Point(476, 451)
        Me.btnRecall.Name = "btnRecall"
        Me.btnRecall.Size = New System.Drawing.Size(57, 24)
        Me.btnRecall.TabIndex = 12
        Me.btnRecall.Text = "Recall..."
        Me.btnRecall.UseVisualStyleBackColor = True
        '
        'btnAddColumn
        '
        Me.btnAddColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddColumn.Enabled = False
        Me.btnAddColumn.Location = New System.Drawing.Point(16, 259)
        Me.btnAddColumn.Name = "btnAddColumn"
        Me.btnAddColumn.Size = New System.Drawing.Size(48, 24)
        Me.btnAddColumn.TabIndex = 3
        Me.btnAddColumn.Text = "Add"
        Me.btnAddColumn.UseVisualStyleBackColor = True
        '
        'txtVal2
        '
        Me.txtVal2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal2.Location = New System.Drawing.Point(197, 287)
        Me.txtVal2.Name = "txtVal2"
        Me.txtVal2.Size = New System.Drawing.Size(97, 20)
        Me.txtVal2.TabIndex = 9
        Me.txtVal2.Visible = False
        '
        'txtCol2
        '
        Me.txtCol2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol2.Location = New System.Drawing.Point(79, 287)
        Me.txtCol2.Name = "txtCol2"
        Me.txtCol2.Size = New System.Drawing.Size(112, 20)
        Me.txtCol2.TabIndex = 7
        Me.txtCol2.Visible = False
        '
        'cboTest2
        '
        Me.cboTest2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboTest2.Enabled = False
        Me.cboTest2.FormattingEnabled = True
        Me.cboTest2.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboTest2.Location = New System.Drawing.Point(317, 341)
        Me.cboTest2.Name = "cboTest2"
        Me.cboTest2.Size = New System.Drawing.Size(88, 21)
        Me.cboTest2.TabIndex = 8
        '
        'cboTest1
        '
        Me.cboTest1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboTest1.FormattingEnabled = True
        Me.cboTest1.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboTest1.Location = New System.Drawing.Point(317, 314)
        Me.cboTest1.Name = "cboTest1"
        Me.cboTest1.Size = New System.Drawing.Size(88, 21)
        Me.cboTest1.TabIndex = 5
        '
        'txtVal1
        '
        Me.txtVal1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal1.Location = New System.Drawing.Point(197, 259)
        Me.txtVal1.Name = "txtVal1"
        Me.txtVal1.Size = New System.Drawing.Size(97, 20)
        Me.txtVal1.TabIndex = 6
        Me.txtVal1.Visible = False
        '
        'txtCol1
        '
        Me.txtCol1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol1.Location = New System.Drawing.Point(79, 259)
        Me.txtCol1.Name = "txtCol1"
        Me.txtCol1.Size = New System.Drawing.Size(112, 20)
        Me.txtCol1.TabIndex = 4
        Me.txtCol1.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(16, 89)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstColumns)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvwValues)
        Me.SplitContainer1.Size = New System.Drawing.Size(523, 166)
        Me.SplitContainer1.SplitterDistance = 270
        Me.SplitContainer1.TabIndex = 15
        '
        'lstColumns
        '
        Me.lstColumns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstColumns.FullRowSelect = True
        Me.lstColumns.GridLines = True
        Me.lstColumns.Location = New System.Drawing.Point(0, 0)
        Me.lstColumns.MultiSelect = False
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(270, 164)
        Me.lstColumns.TabIndex = 0
        Me.lstColumns.UseCompatibleStateImageBehavior = False
        Me.lstColumns.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 144
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Formula"
        Me.ColumnHeader2.Width = 122
        '
        'lvwValues
        '
        Me.lvwValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwValues.FullRowSelect = True
        Me.lvwValues.GridLines = True
        Me.lvwValues.Location = New System.Drawing.Point(0, 0)
        Me.lvwValues.MultiSelect = False
        Me.lvwValues.Name = "lvwValues"
        Me.lvwValues.Size = New System.Drawing.Size(249, 164)
        Me.lvwValues.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwValues.TabIndex = 0
        Me.lvwValues.UseCompatibleStateImageBehavior = False
        Me.lvwValues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Value"
        Me.ColumnHeader3.Width = 130
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "As Date"
        Me.ColumnHeader4.Width = 111
        '
        'rtbFormula
        '
        Me.rtbFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbFormula.Location = New System.Drawing.Point(136, 428)
        Me.rtbFormula.Name = "rtbFormula"
        Me.rtbFormula.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbFormula.Size = New System.Drawing.Size(332, 48)
        Me.rtbFormula.TabIndex = 10
        Me.rtbFormula.Text = ""
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(16, 439)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 32)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Formula to be used for the filter:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(523, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select the Schema column to filter on, then click one or more values for the filt" & _
            "er"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblValuesCaption
        '
        Me.lblValuesCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblValuesCaption.AutoSize = True
        Me.lblValuesCaption.Location = New System.Drawing.Point(303, 71)
        Me.lblValuesCaption.Name = "lblValuesCaption"
        Me.lblValuesCaption.Size = New System.Drawing.Size(76, 13)
        Me.lblValuesCaption.TabIndex = 2
        Me.lblValuesCaption.Text = "Typical Values"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Schema Columns"
        '
        'LabelBetweenDates
        '
        Me.LabelBetweenDates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelBetweenDates.Location = New System.Drawing.Point(68, 372)
        Me.LabelBetweenDates.Name = "LabelBetweenDates"
        Me.LabelBetweenDates.Size = New System.Drawing.Size(84, 19)
        Me.LabelBetweenDates.TabIndex = 37
        Me.LabelBetweenDates.Text = "Between Dates:"
        '
        'cboOverlays
        '
        Me.cboOverlays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOverlays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverlays.FormattingEnabled = True
        Me.cboOverlays.Location = New System.Drawing.Point(96, 32)
        Me.cboOverlays.Name = "cboOverlays"
        Me.cboOverlays.Size = New System.Drawing.Size(352, 21)
        Me.cboOverlays.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(248, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 16)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Overlay:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(679, 511)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnRemoveFilter)
        Me.GroupBox2.Controls.Add(Me.btnHotspot2)
        Me.GroupBox2.Controls.Add(Me.btnPeriodic)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cboIterations)
        Me.GroupBox2.Controls.Add(Me.optSelection)
        Me.GroupBox2.Controls.Add(Me.optOverlay)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.btnSelect)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.btnFilteredOverlay)
        Me.GroupBox2.Controls.Add(Me.btnFilter)
        Me.GroupBox2.Location = New System.Drawing.Point(571, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(172, 484)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        '
        'btnRemoveFilter
        '
        Me.btnRemoveFilter.Location = New System.Drawing.Point(10, 413)
        Me.btnRemoveFilter.Name = "btnRemoveFilter"
        Me.btnRemoveFilter.Size = New System.Drawing.Size(151, 24)
        Me.btnRemoveFilter.TabIndex = 26
        Me.btnRemoveFilter.Text = "Remove Filter from Overlay"
        Me.btnRemoveFilter.UseVisualStyleBackColor = True
        '
        'btnHotspot2
        '
        Me.btnHotspot2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHotspot2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHotspot2.Location = New System.Drawing.Point(33, 222)
        Me.btnHotspot2.Name = "btnHotspot2"
        Me.btnHotspot2.Size = New System.Drawing.Size(104, 56)
        Me.btnHotspot2.TabIndex = 25
        Me.btnHotspot2.Text = "Create Hotspots..."
        Me.btnHotspot2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnHotspot2.UseVisualStyleBackColor = True
        '
        'btnPeriodic
        '
        Me.btnPeriodic.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPeriodic.Location = New System.Drawing.Point(33, 56)
        Me.btnPeriodic.Name = "btnPeriodic"
        Me.btnPeriodic.Size = New System.Drawing.Size(104, 56)
        Me.btnPeriodic.TabIndex = 24
        Me.btnPeriodic.Text = "Create Chart..."
        Me.btnPeriodic.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPeriodic.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(57, 302)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 16)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Display"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Location = New System.Drawing.Point(-35, 136)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(207, 6)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(29, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Periodic Charts"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(87, 186)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Quality"
        '
        'cboIterations
        '
        Me.cboIterations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIterations.FormattingEnabled = True
        Me.cboIterations.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cboIterations.Location = New System.Drawing.Point(128, 182)
        Me.cboIterations.Name = "cboIterations"
        Me.cboIterations.Size = New System.Drawing.Size(32, 21)
        Me.cboIterations.TabIndex = 20
        '
        'optSelection
        '
        Me.optSelection.AutoSize = True
        Me.optSelection.Location = New System.Drawing.Point(14, 196)
        Me.optSelection.Name = "optSelection"
        Me.optSelection.Size = New System.Drawing.Size(69, 17)
        Me.optSelection.TabIndex = 18
        Me.optSelection.Text = "Selection"
        Me.optSelection.UseVisualStyleBackColor = True
        '
        'optOverlay
        '
        Me.optOverlay.AutoSize = True
        Me.optOverlay.Checked = True
        Me.optOverlay.Location = New System.Drawing.Point(14, 176)
        Me.optOverlay.Name = "optOverlay"
        Me.optOverlay.Size = New System.Drawing.Size(61, 17)
        Me.optOverlay.TabIndex = 17
        Me.optOverlay.TabStop = True
        Me.optOverlay.Text = "Overlay"
        Me.optOverlay.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(30, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Hotspot Maps"
        '
        'btnSelect
        '
        Me.btnSelect.Enabled = False
        Me.btnSelect.Location = New System.Drawing.Point(10, 384)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(151, 24)
        Me.btnSelect.TabIndex = 2
        Me.btnSelect.Text = "Select"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Location = New System.Drawing.Point(-35, 284)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(207, 6)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        '
        'btnFilteredOverlay
        '
        Me.btnFilteredOverlay.Enabled = False
        Me.btnFilteredOverlay.Location = New System.Drawing.Point(10, 355)
        Me.btnFilteredOverlay.Name = "btnFilteredOverlay"
        Me.btnFilteredOverlay.Size = New System.Drawing.Size(151, 24)
        Me.btnFilteredOverlay.TabIndex = 1
        Me.btnFilteredOverlay.Text = "Create Filtered Overlay"
        Me.btnFilteredOverlay.UseVisualStyleBackColor = True
        '
        'btnFilter
        '
        Me.btnFilter.Enabled = False
        Me.btnFilter.Location = New System.Drawing.Point(10, 326)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(151, 24)
        Me.btnFilter.TabIndex = 0
        Me.btnFilter.Text = "Apply Filter to Overlay"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'lblItems
        '
        Me.lblItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblItems.Location = New System.Drawing.Point(632, 517)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Size = New System.Drawing.Size(48, 32)
        Me.lblItems.TabIndex = 1
        Me.lblItems.Text = "Items"
        '
        'btnCount
        '
        Me.btnCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCount.Enabled = False
        Me.btnCount.Location = New System.Drawing.Point(571, 511)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(56, 24)
        Me.btnCount.TabIndex = 0
        Me.btnCount.Text = "Count"
        Me.btnCount.UseVisualStyleBackColor = True
        '
        'fclsPeriodic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(764, 562)
        Me.Controls.Add(Me.btnCount)
        Me.Controls.Add(Me.lblItems)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboOverlays)
        Me.Controls.Add(Me.Label7)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(772, 531)
        Me.Name = "fclsPeriodic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crime Analysis"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblValuesCaption As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnRecall As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboOverlays As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lstColumns As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents rtbFormula As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol2 As System.Windows.Forms.TextBox
    Friend WithEvents cboTest2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboTest1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol1 As System.Windows.Forms.TextBox
    Friend WithEvents btnAddColumn As System.Windows.Forms.Button
    Friend WithEvents btnAddValue As System.Windows.Forms.Button
    Friend WithEvents btnClear2ndGeneralQuery As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFilteredOverlay As System.Windows.Forms.Button
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents lblItems As System.Windows.Forms.Label
    Friend WithEvents btnCount As System.Windows.Forms.Button
    Friend WithEvents optSelection As System.Windows.Forms.RadioButton
    Friend WithEvents optOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboIterations As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lvwValues As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnPeriodic As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHotspot2 As System.Windows.Forms.Button
    Friend WithEvents dtpInsertDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtVal22 As System.Windows.Forms.TextBox
    Friend WithEvents txtVal11 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol22 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol11 As System.Windows.Forms.TextBox
    Friend WithEvents btnRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents cboAndOr2ndGeneralQuery As System.Windows.Forms.ComboBox
    Friend WithEvents LabelBetweenDates As System.Windows.Forms.Label
    Friend WithEvents cboBetweenDateTimeCols As System.Windows.Forms.ComboBox
    Friend WithEvents dtpBetweenDate2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelAnd As System.Windows.Forms.Label
    Friend WithEvents dtpBetweenDate1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboAndOrBetweenDates As System.Windows.Forms.ComboBox
    Friend WithEvents cboLastXDaysCols As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDays As System.Windows.Forms.Label
    Friend WithEvents cboPastNumOfDays As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDuringPastDays As System.Windows.Forms.Label
    Friend WithEvents btnClearLastXDaysQuery As System.Windows.Forms.Button
    Friend WithEvents LabelLastXDates As System.Windows.Forms.Label
    Friend WithEvents cboAndOrLastXDays As System.Windows.Forms.ComboBox
    Friend WithEvents btnClearBetweenDatesQuery As System.Windows.Forms.Button
    Friend WithEvents btnClear1stGeneralQuery As System.Windows.Forms.Button
End Class
