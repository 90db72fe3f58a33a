<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericEntry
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
        Me.CaptionTextBox = New System.Windows.Forms.TextBox()
        Me.ValueNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MilliUnitButton = New System.Windows.Forms.Button()
        Me.UnitButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.UnitTextBox = New System.Windows.Forms.TextBox()
        Me.ESCButton = New System.Windows.Forms.Button()
        CType(Me.ValueNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CaptionTextBox
        '
        Me.CaptionTextBox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CaptionTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CaptionTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.CaptionTextBox.Font = New System.Drawing.Font("Leelawadee UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CaptionTextBox.Location = New System.Drawing.Point(0, 0)
        Me.CaptionTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptionTextBox.Name = "CaptionTextBox"
        Me.CaptionTextBox.Size = New System.Drawing.Size(358, 29)
        Me.CaptionTextBox.TabIndex = 1
        Me.CaptionTextBox.TabStop = False
        Me.CaptionTextBox.Text = "  Set Target Something for Chx"
        '
        'ValueNumericUpDown
        '
        Me.ValueNumericUpDown.BackColor = System.Drawing.SystemColors.InfoText
        Me.ValueNumericUpDown.DecimalPlaces = 3
        Me.ValueNumericUpDown.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueNumericUpDown.ForeColor = System.Drawing.SystemColors.Window
        Me.ValueNumericUpDown.Location = New System.Drawing.Point(12, 44)
        Me.ValueNumericUpDown.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.ValueNumericUpDown.Name = "ValueNumericUpDown"
        Me.ValueNumericUpDown.Size = New System.Drawing.Size(120, 43)
        Me.ValueNumericUpDown.TabIndex = 0
        Me.ValueNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ValueNumericUpDown.Value = New Decimal(New Integer() {88888, 0, 0, 196608})
        '
        'MilliUnitButton
        '
        Me.MilliUnitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MilliUnitButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.MilliUnitButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MilliUnitButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MilliUnitButton.Location = New System.Drawing.Point(278, 45)
        Me.MilliUnitButton.Margin = New System.Windows.Forms.Padding(2)
        Me.MilliUnitButton.Name = "MilliUnitButton"
        Me.MilliUnitButton.Size = New System.Drawing.Size(69, 39)
        Me.MilliUnitButton.TabIndex = 2
        Me.MilliUnitButton.Text = "m?"
        Me.MilliUnitButton.UseCompatibleTextRendering = True
        Me.MilliUnitButton.UseVisualStyleBackColor = False
        '
        'UnitButton
        '
        Me.UnitButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.UnitButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UnitButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitButton.Location = New System.Drawing.Point(205, 45)
        Me.UnitButton.Margin = New System.Windows.Forms.Padding(2)
        Me.UnitButton.Name = "UnitButton"
        Me.UnitButton.Size = New System.Drawing.Size(69, 39)
        Me.UnitButton.TabIndex = 1
        Me.UnitButton.Text = "?"
        Me.UnitButton.UseCompatibleTextRendering = True
        Me.UnitButton.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OkButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.Color.Lime
        Me.OkButton.Location = New System.Drawing.Point(205, 147)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(2)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(142, 39)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = "OK"
        Me.OkButton.UseCompatibleTextRendering = True
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'UnitTextBox
        '
        Me.UnitTextBox.BackColor = System.Drawing.SystemColors.WindowText
        Me.UnitTextBox.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitTextBox.ForeColor = System.Drawing.SystemColors.Window
        Me.UnitTextBox.Location = New System.Drawing.Point(138, 43)
        Me.UnitTextBox.Name = "UnitTextBox"
        Me.UnitTextBox.Size = New System.Drawing.Size(50, 43)
        Me.UnitTextBox.TabIndex = 21
        Me.UnitTextBox.TabStop = False
        Me.UnitTextBox.Text = "m?"
        '
        'ESCButton
        '
        Me.ESCButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ESCButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ESCButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ESCButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ESCButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ESCButton.Location = New System.Drawing.Point(278, 97)
        Me.ESCButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ESCButton.Name = "ESCButton"
        Me.ESCButton.Size = New System.Drawing.Size(69, 39)
        Me.ESCButton.TabIndex = 3
        Me.ESCButton.Text = "ESC"
        Me.ESCButton.UseCompatibleTextRendering = True
        Me.ESCButton.UseVisualStyleBackColor = False
        '
        'NumericEntry
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.ESCButton
        Me.ClientSize = New System.Drawing.Size(358, 197)
        Me.ControlBox = False
        Me.Controls.Add(Me.ESCButton)
        Me.Controls.Add(Me.UnitTextBox)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.MilliUnitButton)
        Me.Controls.Add(Me.UnitButton)
        Me.Controls.Add(Me.ValueNumericUpDown)
        Me.Controls.Add(Me.CaptionTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "NumericEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.ValueNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents CaptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ValueNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MilliUnitButton As System.Windows.Forms.Button
    Friend WithEvents UnitButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents UnitTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ESCButton As System.Windows.Forms.Button
End Class
