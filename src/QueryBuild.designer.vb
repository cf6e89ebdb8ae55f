<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryBuild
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
        Dim _resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryBuild))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtVal22 = New System.Windows.Forms.TextBox
        Me.txtVal11 = New System.Windows.Forms.TextBox
        Me.txtCol22 = New System.Windows.Forms.TextBox
        Me.txtCol11 = New System.Windows.Forms.TextBox
        Me.dtpInsertDate = New System.Windows.Forms.DateTimePicker
        Me.btnClearOptions = New System.Windows.Forms.Button
        Me.btnAddValue = New System.Windows.Forms.Button
        Me.optOr = New System.Windows.Forms.RadioButton
        Me.optAnd = New System.Windows.Forms.RadioButton
        Me.btnAddColumn = New System.Windows.Forms.Button
        Me.txtVal2 = New System.Windows.Forms.TextBox
        Me.txtCol2 = New System.Windows.Forms.TextBox
        Me.cboTest2 = New System.Windows.Forms.ComboBox
        Me.cboTest1 = New System.Windows.Forms.ComboBox
        Me.txtVal1 = New System.Windows.Forms.TextBox
        Me.txtCol1 = New System.Windows.Forms.TextBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstColumns = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lvwValues = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.rtbFormula = New System.Windows.Forms.RichTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblValuesCaption = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtVal22)
        Me.GroupBox1.Controls.Add(Me.txtVal11)
        Me.GroupBox1.Controls.Add(Me.txtCol22)
        Me.GroupBox1.Controls.Add(Me.txtCol11)
        Me.GroupBox1.Controls.Add(Me.dtpInsertDate)
        Me.GroupBox1.Controls.Add(Me.btnClearOptions)
        Me.GroupBox1.Controls.Add(Me.btnAddValue)
        Me.GroupBox1.Controls.Add(Me.optOr)
        Me.GroupBox1.Controls.Add(Me.optAnd)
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
        Me.GroupBox1.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(520, 426)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'txtVal22
        '
        Me.txtVal22.Location = New System.Drawing.Point(363, 343)
        Me.txtVal22.Name = "txtVal22"
        Me.txtVal22.Size = New System.Drawing.Size(146, 20)
        Me.txtVal22.TabIndex = 35
        '
        'txtVal11
        '
        Me.txtVal11.Location = New System.Drawing.Point(363, 316)
        Me.txtVal11.Name = "txtVal11"
        Me.txtVal11.Size = New System.Drawing.Size(146, 20)
        Me.txtVal11.TabIndex = 34
        '
        'txtCol22
        '
        Me.txtCol22.Location = New System.Drawing.Point(137, 343)
        Me.txtCol22.Name = "txtCol22"
        Me.txtCol22.Size = New System.Drawing.Size(126, 20)
        Me.txtCol22.TabIndex = 33
        '
        'txtCol11
        '
        Me.txtCol11.Location = New System.Drawing.Point(137, 316)
        Me.txtCol11.Name = "txtCol11"
        Me.txtCol11.Size = New System.Drawing.Size(126, 20)
        Me.txtCol11.TabIndex = 32
        '
        'dtpInsertDate
        '
        Me.dtpInsertDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpInsertDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInsertDate.Location = New System.Drawing.Point(363, 290)
        Me.dtpInsertDate.Name = "dtpInsertDate"
        Me.dtpInsertDate.Size = New System.Drawing.Size(88, 20)
        Me.dtpInsertDate.TabIndex = 31
        Me.dtpInsertDate.Visible = False
        '
        'btnClearOptions
        '
        Me.btnClearOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearOptions.ForeColor = System.Drawing.Color.Red
        Me.btnClearOptions.Location = New System.Drawing.Point(101, 351)
        Me.btnClearOptions.Name = "btnClearOptions"
        Me.btnClearOptions.Size = New System.Drawing.Size(20, 20)
        Me.btnClearOptions.TabIndex = 27
        Me.btnClearOptions.Text = "X"
        Me.btnClearOptions.UseVisualStyleBackColor = True
        '
        'btnAddValue
        '
        Me.btnAddValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddValue.Enabled = False
        Me.btnAddValue.Location = New System.Drawing.Point(460, 262)
        Me.btnAddValue.Name = "btnAddValue"
        Me.btnAddValue.Size = New System.Drawing.Size(49, 24)
        Me.btnAddValue.TabIndex = 25
        Me.btnAddValue.Text = "Add"
        Me.btnAddValue.UseVisualStyleBackColor = True
        '
        'optOr
        '
        Me.optOr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optOr.AutoSize = True
        Me.optOr.Checked = True
        Me.optOr.Location = New System.Drawing.Point(13, 353)
        Me.optOr.Name = "optOr"
        Me.optOr.Size = New System.Drawing.Size(36, 17)
        Me.optOr.TabIndex = 24
        Me.optOr.TabStop = True
        Me.optOr.Text = "Or"
        Me.optOr.UseVisualStyleBackColor = True
        '
        'optAnd
        '
        Me.optAnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optAnd.AutoSize = True
        Me.optAnd.Location = New System.Drawing.Point(53, 353)
        Me.optAnd.Name = "optAnd"
        Me.optAnd.Size = New System.Drawing.Size(44, 17)
        Me.optAnd.TabIndex = 23
        Me.optAnd.Text = "And"
        Me.optAnd.UseVisualStyleBackColor = True
        '
        'btnAddColumn
        '
        Me.btnAddColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddColumn.Enabled = False
        Me.btnAddColumn.Location = New System.Drawing.Point(16, 262)
        Me.btnAddColumn.Name = "btnAddColumn"
        Me.btnAddColumn.Size = New System.Drawing.Size(48, 24)
        Me.btnAddColumn.TabIndex = 3
        Me.btnAddColumn.Text = "Add"
        Me.btnAddColumn.UseVisualStyleBackColor = True
        '
        'txtVal2
        '
        Me.txtVal2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.txtVal2.Location = New System.Drawing.Point(194, 305)
        Me.txtVal2.Name = "txtVal2"
        Me.txtVal2.Size = New System.Drawing.Size(67, 20)
        Me.txtVal2.TabIndex = 9
        Me.txtVal2.Visible = False
        '
        'txtCol2
        '
        Me.txtCol2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol2.Location = New System.Drawing.Point(76, 305)
        Me.txtCol2.Name = "txtCol2"
        Me.txtCol2.Size = New System.Drawing.Size(112, 20)
        Me.txtCol2.TabIndex = 7
        Me.txtCol2.Visible = False
        '
        'cboTest2
        '
        Me.cboTest2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboTest2.FormattingEnabled = True
        Me.cboTest2.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboTest2.Location = New System.Drawing.Point(269, 342)
        Me.cboTest2.Name = "cboTest2"
        Me.cboTest2.Size = New System.Drawing.Size(88, 21)
        Me.cboTest2.TabIndex = 8
        '
        'cboTest1
        '
        Me.cboTest1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboTest1.FormattingEnabled = True
        Me.cboTest1.Items.AddRange(New Object() {"Equals", "Not Equal", "Greater Than", "Less Than"})
        Me.cboTest1.Location = New System.Drawing.Point(269, 315)
        Me.cboTest1.Name = "cboTest1"
        Me.cboTest1.Size = New System.Drawing.Size(88, 21)
        Me.cboTest1.TabIndex = 5
        '
        'txtVal1
        '
        Me.txtVal1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.txtVal1.Location = New System.Drawing.Point(194, 279)
        Me.txtVal1.Name = "txtVal1"
        Me.txtVal1.Size = New System.Drawing.Size(67, 20)
        Me.txtVal1.TabIndex = 6
        Me.txtVal1.Visible = False
        '
        'txtCol1
        '
        Me.txtCol1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCol1.Location = New System.Drawing.Point(76, 279)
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
        Me.SplitContainer1.Location = New System.Drawing.Point(16, 54)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstColumns)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvwValues)
        Me.SplitContainer1.Size = New System.Drawing.Size(493, 202)
        Me.SplitContainer1.SplitterDistance = 255
        Me.SplitContainer1.TabIndex = 15
        '
        'lstColumns
        '
        Me.lstColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstColumns.FullRowSelect = True
        Me.lstColumns.GridLines = True
        Me.lstColumns.Location = New System.Drawing.Point(0, 0)
        Me.lstColumns.MultiSelect = False
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(255, 202)
        Me.lstColumns.TabIndex = 0
        Me.lstColumns.UseCompatibleStateImageBehavior = False
        Me.lstColumns.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 128
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Formula"
        Me.ColumnHeader2.Width = 122
        '
        'lvwValues
        '
        Me.lvwValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwValues.FullRowSelect = True
        Me.lvwValues.GridLines = True
        Me.lvwValues.Location = New System.Drawing.Point(0, 0)
        Me.lvwValues.MultiSelect = False
        Me.lvwValues.Name = "lvwValues"
        Me.lvwValues.Size = New System.Drawing.Size(234, 202)
        Me.lvwValues.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwValues.TabIndex = 0
        Me.lvwValues.UseCompatibleStateImageBehavior = False
        Me.lvwValues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Value"
        Me.ColumnHeader3.Width = 117
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "As Date"
        Me.ColumnHeader4.Width = 111
        '
        'rtbFormula
        '
        Me.rtbFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.rtbFormula.Location = New System.Drawing.Point(135, 369)
        Me.rtbFormula.Name = "rtbFormula"
        Me.rtbFormula.Size = New System.Drawing.Size(374, 46)
        Me.rtbFormula.TabIndex = 10
        Me.rtbFormula.Text = ""
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(13, 383)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 32)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Formula to be used for the filter:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(493, 22)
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
        Me.lblValuesCaption.Location = New System.Drawing.Point(266, 38)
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
        Me.Label1.Location = New System.Drawing.Point(13, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Schema Columns"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(461, 448)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(65, 27)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(390, 448)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(65, 27)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'QueryBuild
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 485)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(_resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QueryBuild"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Build Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtVal22 As System.Windows.Forms.TextBox
    Friend WithEvents txtVal11 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol22 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol11 As System.Windows.Forms.TextBox
    Friend WithEvents dtpInsertDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnClearOptions As System.Windows.Forms.Button
    Friend WithEvents btnAddValue As System.Windows.Forms.Button
    Friend WithEvents optOr As System.Windows.Forms.RadioButton
    Friend WithEvents optAnd As System.Windows.Forms.RadioButton
    Friend WithEvents btnAddColumn As System.Windows.Forms.Button
    Friend WithEvents txtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol2 As System.Windows.Forms.TextBox
    Friend WithEvents cboTest2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboTest1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCol1 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstColumns As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwValues As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents rtbFormula As System.Windows.Forms.RichTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblValuesCaption As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
End Class
