<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TitlePrompt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TitlePrompt))
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rtbFormula = New System.Windows.Forms.RichTextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkTimeSpan24 = New System.Windows.Forms.CheckBox()
        Me.optAoristic = New System.Windows.Forms.RadioButton()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.chkSingleTime = New System.Windows.Forms.CheckBox()
        Me.cboLatest = New System.Windows.Forms.ComboBox()
        Me.cboEarliest = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDateTime = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.optYearly = New System.Windows.Forms.RadioButton()
        Me.optWeekly = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTitle
        '
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(72, 408)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(264, 22)
        Me.txtTitle.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 411)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Title:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Filter used:"
        '
        'rtbFormula
        '
        Me.rtbFormula.Location = New System.Drawing.Point(16, 32)
        Me.rtbFormula.Name = "rtbFormula"
        Me.rtbFormula.ReadOnly = True
        Me.rtbFormula.Size = New System.Drawing.Size(504, 46)
        Me.rtbFormula.TabIndex = 1
        Me.rtbFormula.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(352, 408)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTimeSpan24)
        Me.GroupBox1.Controls.Add(Me.optAoristic)
        Me.GroupBox1.Controls.Add(Me.optSingle)
        Me.GroupBox1.Controls.Add(Me.chkSingleTime)
        Me.GroupBox1.Controls.Add(Me.cboLatest)
        Me.GroupBox1.Controls.Add(Me.cboEarliest)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboDateTime)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 208)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date and Time Values"
        '
        'chkTimeSpan24
        '
        Me.chkTimeSpan24.Checked = True
        Me.chkTimeSpan24.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTimeSpan24.Location = New System.Drawing.Point(328, 148)
        Me.chkTimeSpan24.Name = "chkTimeSpan24"
        Me.chkTimeSpan24.Size = New System.Drawing.Size(152, 49)
        Me.chkTimeSpan24.TabIndex = 18
        Me.chkTimeSpan24.Text = "Remove where duration of the instance is > 24 hours."
        Me.chkTimeSpan24.UseVisualStyleBackColor = True
        '
        'optAoristic
        '
        Me.optAoristic.Location = New System.Drawing.Point(24, 80)
        Me.optAoristic.Name = "optAoristic"
        Me.optAoristic.Size = New System.Drawing.Size(120, 56)
        Me.optAoristic.TabIndex = 1
        Me.optAoristic.Text = "Aoristic Values. Apportion incidents across the feasible timespan"
        Me.optAoristic.UseVisualStyleBackColor = True
        '
        'optSingle
        '
        Me.optSingle.Checked = True
        Me.optSingle.Location = New System.Drawing.Point(24, 32)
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
        Me.chkSingleTime.Location = New System.Drawing.Point(24, 148)
        Me.chkSingleTime.Name = "chkSingleTime"
        Me.chkSingleTime.Size = New System.Drawing.Size(280, 48)
        Me.chkSingleTime.TabIndex = 5
        Me.chkSingleTime.Text = "Use ""Single Date/Time Column"" if Earliest and/or Latest are blank, or the Latest " & _
    "value is not later than the Earliest value"
        Me.chkSingleTime.UseVisualStyleBackColor = True
        '
        'cboLatest
        '
        Me.cboLatest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLatest.Enabled = False
        Me.cboLatest.FormattingEnabled = True
        Me.cboLatest.Location = New System.Drawing.Point(328, 112)
        Me.cboLatest.Name = "cboLatest"
        Me.cboLatest.Size = New System.Drawing.Size(152, 21)
        Me.cboLatest.TabIndex = 4
        '
        'cboEarliest
        '
        Me.cboEarliest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarliest.Enabled = False
        Me.cboEarliest.FormattingEnabled = True
        Me.cboEarliest.Location = New System.Drawing.Point(152, 112)
        Me.cboEarliest.Name = "cboEarliest"
        Me.cboEarliest.Size = New System.Drawing.Size(152, 21)
        Me.cboEarliest.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(328, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Latest Date/Time Column:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(152, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Earliest Date/Time Column:"
        '
        'cboDateTime
        '
        Me.cboDateTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateTime.FormattingEnabled = True
        Me.cboDateTime.Location = New System.Drawing.Point(152, 40)
        Me.cboDateTime.Name = "cboDateTime"
        Me.cboDateTime.Size = New System.Drawing.Size(152, 21)
        Me.cboDateTime.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.optYearly)
        Me.GroupBox2.Controls.Add(Me.optWeekly)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 88)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Chart Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(96, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(359, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Depicting the spread of incidents over 12 months for each day of the week"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(96, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(351, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Depicting the spread of incidents over 24 hours for each day of the week"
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
        'TitlePrompt
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(535, 456)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rtbFormula)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TitlePrompt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Periodic Charts"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rtbFormula As System.Windows.Forms.RichTextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboDateTime As System.Windows.Forms.ComboBox
    Friend WithEvents cboLatest As System.Windows.Forms.ComboBox
    Friend WithEvents cboEarliest As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkSingleTime As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optYearly As System.Windows.Forms.RadioButton
    Friend WithEvents optWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents optSingle As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents optAoristic As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkTimeSpan24 As System.Windows.Forms.CheckBox
End Class
