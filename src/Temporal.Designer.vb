<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Temporal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Temporal))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkTimeSpan24 = New System.Windows.Forms.CheckBox()
        Me.cboLatest = New System.Windows.Forms.ComboBox()
        Me.cboEarliest = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpLatestTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpEarliestTime = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpLatestDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpEarliestDate = New System.Windows.Forms.DateTimePicker()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboOverlay = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboProbability = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk4 = New System.Windows.Forms.RadioButton()
        Me.cboDay3 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboEndHour1 = New System.Windows.Forms.ComboBox()
        Me.cboStartHour1 = New System.Windows.Forms.ComboBox()
        Me.chk3 = New System.Windows.Forms.RadioButton()
        Me.chk1 = New System.Windows.Forms.RadioButton()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTimeSpan24)
        Me.GroupBox1.Controls.Add(Me.cboLatest)
        Me.GroupBox1.Controls.Add(Me.cboEarliest)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 96)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Schema Columns"
        '
        'chkTimeSpan24
        '
        Me.chkTimeSpan24.AutoSize = True
        Me.chkTimeSpan24.Checked = True
        Me.chkTimeSpan24.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTimeSpan24.Location = New System.Drawing.Point(82, 75)
        Me.chkTimeSpan24.Name = "chkTimeSpan24"
        Me.chkTimeSpan24.Size = New System.Drawing.Size(278, 17)
        Me.chkTimeSpan24.TabIndex = 17
        Me.chkTimeSpan24.Text = "Remove where duration of the instance is > 24 hours."
        Me.chkTimeSpan24.UseVisualStyleBackColor = True
        '
        'cboLatest
        '
        Me.cboLatest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLatest.FormattingEnabled = True
        Me.cboLatest.Location = New System.Drawing.Point(272, 48)
        Me.cboLatest.Name = "cboLatest"
        Me.cboLatest.Size = New System.Drawing.Size(152, 21)
        Me.cboLatest.TabIndex = 3
        '
        'cboEarliest
        '
        Me.cboEarliest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarliest.FormattingEnabled = True
        Me.cboEarliest.Location = New System.Drawing.Point(24, 48)
        Me.cboEarliest.Name = "cboEarliest"
        Me.cboEarliest.Size = New System.Drawing.Size(152, 21)
        Me.cboEarliest.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(272, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Latest Date/Time Column:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Earliest Date/Time Column:"
        '
        'dtpLatestTime
        '
        Me.dtpLatestTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpLatestTime.Location = New System.Drawing.Point(360, 54)
        Me.dtpLatestTime.Name = "dtpLatestTime"
        Me.dtpLatestTime.ShowUpDown = True
        Me.dtpLatestTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpLatestTime.TabIndex = 9
        Me.dtpLatestTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'dtpEarliestTime
        '
        Me.dtpEarliestTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpEarliestTime.Location = New System.Drawing.Point(176, 54)
        Me.dtpEarliestTime.Name = "dtpEarliestTime"
        Me.dtpEarliestTime.ShowUpDown = True
        Me.dtpEarliestTime.Size = New System.Drawing.Size(64, 20)
        Me.dtpEarliestTime.TabIndex = 6
        Me.dtpEarliestTime.Value = New Date(2009, 3, 18, 0, 0, 0, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(272, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Latest Committed"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(88, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Earliest Committed"
        '
        'dtpLatestDate
        '
        Me.dtpLatestDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLatestDate.Location = New System.Drawing.Point(272, 54)
        Me.dtpLatestDate.Name = "dtpLatestDate"
        Me.dtpLatestDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpLatestDate.TabIndex = 8
        '
        'dtpEarliestDate
        '
        Me.dtpEarliestDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEarliestDate.Location = New System.Drawing.Point(88, 54)
        Me.dtpEarliestDate.Name = "dtpEarliestDate"
        Me.dtpEarliestDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpEarliestDate.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(472, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Overlay:"
        '
        'cboOverlay
        '
        Me.cboOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverlay.FormattingEnabled = True
        Me.cboOverlay.Location = New System.Drawing.Point(88, 16)
        Me.cboOverlay.Name = "cboOverlay"
        Me.cboOverlay.Size = New System.Drawing.Size(288, 21)
        Me.cboOverlay.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboProbability)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.chk4)
        Me.GroupBox2.Controls.Add(Me.dtpLatestTime)
        Me.GroupBox2.Controls.Add(Me.cboDay3)
        Me.GroupBox2.Controls.Add(Me.dtpEarliestTime)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.dtpLatestDate)
        Me.GroupBox2.Controls.Add(Me.dtpEarliestDate)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboEndHour1)
        Me.GroupBox2.Controls.Add(Me.cboStartHour1)
        Me.GroupBox2.Controls.Add(Me.chk3)
        Me.GroupBox2.Controls.Add(Me.chk1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 264)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analysis Conditions"
        '
        'cboProbability
        '
        Me.cboProbability.FormattingEnabled = True
        Me.cboProbability.Items.AddRange(New Object() {"All", "0", "0.2", "0.4", "0.6", "0.8"})
        Me.cboProbability.Location = New System.Drawing.Point(360, 192)
        Me.cboProbability.Name = "cboProbability"
        Me.cboProbability.Size = New System.Drawing.Size(48, 21)
        Me.cboProbability.TabIndex = 15
        Me.cboProbability.Text = "All"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(269, 195)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Base Probability"
        '
        'chk4
        '
        Me.chk4.AutoSize = True
        Me.chk4.Checked = True
        Me.chk4.Location = New System.Drawing.Point(16, 54)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(67, 17)
        Me.chk4.TabIndex = 13
        Me.chk4.TabStop = True
        Me.chk4.Text = "Between"
        Me.chk4.UseVisualStyleBackColor = True
        '
        'cboDay3
        '
        Me.cboDay3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDay3.FormattingEnabled = True
        Me.cboDay3.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cboDay3.Location = New System.Drawing.Point(120, 192)
        Me.cboDay3.Name = "cboDay3"
        Me.cboDay3.Size = New System.Drawing.Size(88, 21)
        Me.cboDay3.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(269, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "disregarding the day"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(152, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "and"
        '
        'cboEndHour1
        '
        Me.cboEndHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEndHour1.FormattingEnabled = True
        Me.cboEndHour1.Items.AddRange(New Object() {"01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00", "24:00"})
        Me.cboEndHour1.Location = New System.Drawing.Point(184, 126)
        Me.cboEndHour1.Name = "cboEndHour1"
        Me.cboEndHour1.Size = New System.Drawing.Size(56, 21)
        Me.cboEndHour1.TabIndex = 5
        '
        'cboStartHour1
        '
        Me.cboStartHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartHour1.FormattingEnabled = True
        Me.cboStartHour1.Items.AddRange(New Object() {"01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00", "24:00"})
        Me.cboStartHour1.Location = New System.Drawing.Point(88, 126)
        Me.cboStartHour1.Name = "cboStartHour1"
        Me.cboStartHour1.Size = New System.Drawing.Size(56, 21)
        Me.cboStartHour1.TabIndex = 3
        '
        'chk3
        '
        Me.chk3.AutoSize = True
        Me.chk3.Location = New System.Drawing.Point(16, 194)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(92, 17)
        Me.chk3.TabIndex = 2
        Me.chk3.Text = "At any time on"
        Me.chk3.UseVisualStyleBackColor = True
        '
        'chk1
        '
        Me.chk1.AutoSize = True
        Me.chk1.Location = New System.Drawing.Point(16, 128)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(67, 17)
        Me.chk1.TabIndex = 0
        Me.chk1.Text = "Between"
        Me.chk1.UseVisualStyleBackColor = True
        '
        'btnProcess
        '
        Me.btnProcess.Location = New System.Drawing.Point(472, 325)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(104, 56)
        Me.btnProcess.TabIndex = 1
        Me.btnProcess.Text = "Create Themed Overlay"
        Me.btnProcess.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'Temporal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cboOverlay)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnProcess)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Temporal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aoristic Analysis"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpLatestDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEarliestDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboLatest As System.Windows.Forms.ComboBox
    Friend WithEvents cboEarliest As System.Windows.Forms.ComboBox
    Friend WithEvents dtpEarliestTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dtpLatestTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboOverlay As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk3 As System.Windows.Forms.RadioButton
    Friend WithEvents chk1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboEndHour1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboStartHour1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDay3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chk4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboProbability As System.Windows.Forms.ComboBox
    Friend WithEvents chkTimeSpan24 As System.Windows.Forms.CheckBox
End Class
