<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsHotspots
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsHotspots))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optSelection = New System.Windows.Forms.RadioButton()
        Me.optOverlay = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboIterations = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCellSize = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optTIN = New System.Windows.Forms.RadioButton()
        Me.optScatterGrid = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optSelection)
        Me.GroupBox1.Controls.Add(Me.optOverlay)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 72)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Create Hotspots from:"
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
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(96, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Resolution"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtCellSize)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cboIterations)
        Me.GroupBox2.Controls.Add(Me.optTIN)
        Me.GroupBox2.Controls.Add(Me.optScatterGrid)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 96)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Display Hotspots as:"
        '
        'txtCellSize
        '
        Me.txtCellSize.Location = New System.Drawing.Point(192, 32)
        Me.txtCellSize.Name = "txtCellSize"
        Me.txtCellSize.Size = New System.Drawing.Size(40, 20)
        Me.txtCellSize.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(120, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Grid Cell Size"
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
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(272, 112)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 24)
        Me.btnOK.TabIndex = 27
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(272, 152)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'fclsHotspots
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(377, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsHotspots"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hotspots"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optSelection As System.Windows.Forms.RadioButton
    Friend WithEvents optOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboIterations As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optTIN As System.Windows.Forms.RadioButton
    Friend WithEvents optScatterGrid As System.Windows.Forms.RadioButton
    Friend WithEvents txtCellSize As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
