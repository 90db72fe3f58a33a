<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Layout
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.ColumnNumericUpDown = New System.Windows.Forms.NumericUpDown()
    Me.OkButton = New System.Windows.Forms.Button()
    Me.ESCButton = New System.Windows.Forms.Button()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.RowNumericUpDown = New System.Windows.Forms.NumericUpDown()
    Me.CaptionTextBox = New System.Windows.Forms.TextBox()
    CType(Me.ColumnNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RowNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ColumnNumericUpDown
    '
    Me.ColumnNumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ColumnNumericUpDown.BackColor = System.Drawing.SystemColors.InfoText
    Me.ColumnNumericUpDown.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ColumnNumericUpDown.ForeColor = System.Drawing.SystemColors.Window
    Me.ColumnNumericUpDown.Location = New System.Drawing.Point(148, 46)
    Me.ColumnNumericUpDown.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
    Me.ColumnNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.ColumnNumericUpDown.Name = "ColumnNumericUpDown"
    Me.ColumnNumericUpDown.Size = New System.Drawing.Size(69, 43)
    Me.ColumnNumericUpDown.TabIndex = 0
    Me.ColumnNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.ColumnNumericUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
    '
    'OkButton
    '
    Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.OkButton.BackColor = System.Drawing.SystemColors.ControlDark
    Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.OkButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.OkButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OkButton.ForeColor = System.Drawing.Color.Lime
    Me.OkButton.Location = New System.Drawing.Point(75, 202)
    Me.OkButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.OkButton.Name = "OkButton"
    Me.OkButton.Size = New System.Drawing.Size(142, 39)
    Me.OkButton.TabIndex = 4
    Me.OkButton.Text = "OK"
    Me.OkButton.UseCompatibleTextRendering = True
    Me.OkButton.UseVisualStyleBackColor = False
    '
    'ESCButton
    '
    Me.ESCButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ESCButton.BackColor = System.Drawing.SystemColors.ControlDark
    Me.ESCButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ESCButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.ESCButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ESCButton.Location = New System.Drawing.Point(148, 152)
    Me.ESCButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.ESCButton.Name = "ESCButton"
    Me.ESCButton.Size = New System.Drawing.Size(69, 39)
    Me.ESCButton.TabIndex = 3
    Me.ESCButton.Text = "ESC"
    Me.ESCButton.UseCompatibleTextRendering = True
    Me.ESCButton.UseVisualStyleBackColor = False
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
    Me.Label1.Location = New System.Drawing.Point(2, 48)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(106, 37)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Colums"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
    Me.Label2.Location = New System.Drawing.Point(2, 100)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(80, 37)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Rows"
    '
    'RowNumericUpDown
    '
    Me.RowNumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.RowNumericUpDown.BackColor = System.Drawing.SystemColors.InfoText
    Me.RowNumericUpDown.Font = New System.Drawing.Font("Leelawadee UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RowNumericUpDown.ForeColor = System.Drawing.SystemColors.Window
    Me.RowNumericUpDown.Location = New System.Drawing.Point(148, 98)
    Me.RowNumericUpDown.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
    Me.RowNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.RowNumericUpDown.Name = "RowNumericUpDown"
    Me.RowNumericUpDown.Size = New System.Drawing.Size(69, 43)
    Me.RowNumericUpDown.TabIndex = 6
    Me.RowNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.RowNumericUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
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
    Me.CaptionTextBox.Size = New System.Drawing.Size(228, 29)
    Me.CaptionTextBox.TabIndex = 1
    Me.CaptionTextBox.TabStop = False
    Me.CaptionTextBox.Text = "  Layout"
    '
    'Layout
    '
    Me.AcceptButton = Me.OkButton
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
    Me.CancelButton = Me.ESCButton
    Me.ClientSize = New System.Drawing.Size(228, 252)
    Me.ControlBox = False
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.RowNumericUpDown)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.ESCButton)
    Me.Controls.Add(Me.OkButton)
    Me.Controls.Add(Me.ColumnNumericUpDown)
    Me.Controls.Add(Me.CaptionTextBox)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Name = "Layout"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    CType(Me.ColumnNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RowNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ColumnNumericUpDown As System.Windows.Forms.NumericUpDown
  Friend WithEvents OkButton As System.Windows.Forms.Button
  Friend WithEvents ESCButton As System.Windows.Forms.Button
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents RowNumericUpDown As System.Windows.Forms.NumericUpDown
  Friend WithEvents CaptionTextBox As System.Windows.Forms.TextBox
End Class
