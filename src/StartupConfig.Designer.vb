<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupConfig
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartupConfig))
    Me.ConnectCheckBox = New System.Windows.Forms.CheckBox()
    Me.OutputGroupBox = New System.Windows.Forms.GroupBox()
    Me.SetOutputCheckBox = New System.Windows.Forms.CheckBox()
    Me.OutputOffRadioButton = New System.Windows.Forms.RadioButton()
    Me.OutputOnRadioButton = New System.Windows.Forms.RadioButton()
    Me.SetVoltageCheckBox = New System.Windows.Forms.CheckBox()
    Me.SetCurrentCheckBox = New System.Windows.Forms.CheckBox()
    Me.VoltageNumericUpDown = New System.Windows.Forms.NumericUpDown()
    Me.CurrentNumericUpDown = New System.Windows.Forms.NumericUpDown()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.LaunchBMSCheckBox = New System.Windows.Forms.CheckBox()
    Me.BMSBrowse = New System.Windows.Forms.Button()
    Me.BMSPathTextBox = New System.Windows.Forms.TextBox()
    Me.OkButton = New System.Windows.Forms.Button()
    Me.NotOkButton = New System.Windows.Forms.Button()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.StartUpdateCheckBox = New System.Windows.Forms.CheckBox()
    Me.LoadSetupCheckBox = New System.Windows.Forms.CheckBox()
    Me.SetupNumericUpDown = New System.Windows.Forms.NumericUpDown()
    Me.PresetCheckBox = New System.Windows.Forms.CheckBox()
    Me.ScriptFileTextBox = New System.Windows.Forms.TextBox()
    Me.ScriptBrowseButton = New System.Windows.Forms.Button()
    Me.ScriptCheckBox = New System.Windows.Forms.CheckBox()
    Me.OutputGroupBox.SuspendLayout()
    CType(Me.VoltageNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CurrentNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SetupNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ConnectCheckBox
    '
    Me.ConnectCheckBox.AutoSize = True
    Me.ConnectCheckBox.Location = New System.Drawing.Point(13, 13)
    Me.ConnectCheckBox.Name = "ConnectCheckBox"
    Me.ConnectCheckBox.Size = New System.Drawing.Size(167, 17)
    Me.ConnectCheckBox.TabIndex = 0
    Me.ConnectCheckBox.Text = "Connect available instruments"
    Me.ConnectCheckBox.UseVisualStyleBackColor = True
    '
    'OutputGroupBox
    '
    Me.OutputGroupBox.Controls.Add(Me.SetOutputCheckBox)
    Me.OutputGroupBox.Controls.Add(Me.OutputOffRadioButton)
    Me.OutputGroupBox.Controls.Add(Me.OutputOnRadioButton)
    Me.OutputGroupBox.Location = New System.Drawing.Point(5, 181)
    Me.OutputGroupBox.Name = "OutputGroupBox"
    Me.OutputGroupBox.Size = New System.Drawing.Size(213, 48)
    Me.OutputGroupBox.TabIndex = 1
    Me.OutputGroupBox.TabStop = False
    Me.OutputGroupBox.Text = "Output State"
    '
    'SetOutputCheckBox
    '
    Me.SetOutputCheckBox.AutoSize = True
    Me.SetOutputCheckBox.Location = New System.Drawing.Point(8, 20)
    Me.SetOutputCheckBox.Name = "SetOutputCheckBox"
    Me.SetOutputCheckBox.Size = New System.Drawing.Size(42, 17)
    Me.SetOutputCheckBox.TabIndex = 2
    Me.SetOutputCheckBox.Text = "Set"
    Me.SetOutputCheckBox.UseVisualStyleBackColor = True
    '
    'OutputOffRadioButton
    '
    Me.OutputOffRadioButton.AutoSize = True
    Me.OutputOffRadioButton.Location = New System.Drawing.Point(148, 19)
    Me.OutputOffRadioButton.Name = "OutputOffRadioButton"
    Me.OutputOffRadioButton.Size = New System.Drawing.Size(39, 17)
    Me.OutputOffRadioButton.TabIndex = 1
    Me.OutputOffRadioButton.Text = "Off"
    Me.OutputOffRadioButton.UseVisualStyleBackColor = True
    '
    'OutputOnRadioButton
    '
    Me.OutputOnRadioButton.AutoSize = True
    Me.OutputOnRadioButton.Checked = True
    Me.OutputOnRadioButton.Location = New System.Drawing.Point(99, 19)
    Me.OutputOnRadioButton.Name = "OutputOnRadioButton"
    Me.OutputOnRadioButton.Size = New System.Drawing.Size(39, 17)
    Me.OutputOnRadioButton.TabIndex = 0
    Me.OutputOnRadioButton.TabStop = True
    Me.OutputOnRadioButton.Text = "On"
    Me.OutputOnRadioButton.UseVisualStyleBackColor = True
    '
    'SetVoltageCheckBox
    '
    Me.SetVoltageCheckBox.AutoSize = True
    Me.SetVoltageCheckBox.Location = New System.Drawing.Point(13, 133)
    Me.SetVoltageCheckBox.Name = "SetVoltageCheckBox"
    Me.SetVoltageCheckBox.Size = New System.Drawing.Size(92, 17)
    Me.SetVoltageCheckBox.TabIndex = 2
    Me.SetVoltageCheckBox.Text = "Set voltage to"
    Me.SetVoltageCheckBox.UseVisualStyleBackColor = True
    '
    'SetCurrentCheckBox
    '
    Me.SetCurrentCheckBox.AutoSize = True
    Me.SetCurrentCheckBox.Location = New System.Drawing.Point(13, 156)
    Me.SetCurrentCheckBox.Name = "SetCurrentCheckBox"
    Me.SetCurrentCheckBox.Size = New System.Drawing.Size(90, 17)
    Me.SetCurrentCheckBox.TabIndex = 3
    Me.SetCurrentCheckBox.Text = "Set current to"
    Me.SetCurrentCheckBox.UseVisualStyleBackColor = True
    '
    'VoltageNumericUpDown
    '
    Me.VoltageNumericUpDown.DecimalPlaces = 3
    Me.VoltageNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
    Me.VoltageNumericUpDown.Location = New System.Drawing.Point(111, 132)
    Me.VoltageNumericUpDown.Maximum = New Decimal(New Integer() {45, 0, 0, 65536})
    Me.VoltageNumericUpDown.Name = "VoltageNumericUpDown"
    Me.VoltageNumericUpDown.Size = New System.Drawing.Size(50, 20)
    Me.VoltageNumericUpDown.TabIndex = 4
    Me.VoltageNumericUpDown.Value = New Decimal(New Integer() {38, 0, 0, 65536})
    '
    'CurrentNumericUpDown
    '
    Me.CurrentNumericUpDown.DecimalPlaces = 3
    Me.CurrentNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
    Me.CurrentNumericUpDown.Location = New System.Drawing.Point(111, 155)
    Me.CurrentNumericUpDown.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.CurrentNumericUpDown.Name = "CurrentNumericUpDown"
    Me.CurrentNumericUpDown.Size = New System.Drawing.Size(50, 20)
    Me.CurrentNumericUpDown.TabIndex = 5
    Me.CurrentNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(166, 134)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(14, 13)
    Me.Label1.TabIndex = 6
    Me.Label1.Text = "V"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(167, 157)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(14, 13)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "A"
    '
    'LaunchBMSCheckBox
    '
    Me.LaunchBMSCheckBox.AutoSize = True
    Me.LaunchBMSCheckBox.Location = New System.Drawing.Point(13, 258)
    Me.LaunchBMSCheckBox.Name = "LaunchBMSCheckBox"
    Me.LaunchBMSCheckBox.Size = New System.Drawing.Size(118, 17)
    Me.LaunchBMSCheckBox.TabIndex = 8
    Me.LaunchBMSCheckBox.Text = "Launch Executable"
    Me.LaunchBMSCheckBox.UseVisualStyleBackColor = True
    '
    'BMSBrowse
    '
    Me.BMSBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BMSBrowse.Location = New System.Drawing.Point(161, 254)
    Me.BMSBrowse.Name = "BMSBrowse"
    Me.BMSBrowse.Size = New System.Drawing.Size(52, 23)
    Me.BMSBrowse.TabIndex = 9
    Me.BMSBrowse.Text = "Browse ..."
    Me.BMSBrowse.UseVisualStyleBackColor = True
    '
    'BMSPathTextBox
    '
    Me.BMSPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BMSPathTextBox.Location = New System.Drawing.Point(13, 281)
    Me.BMSPathTextBox.Name = "BMSPathTextBox"
    Me.BMSPathTextBox.Size = New System.Drawing.Size(200, 20)
    Me.BMSPathTextBox.TabIndex = 10
    '
    'OkButton
    '
    Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.OkButton.Location = New System.Drawing.Point(138, 324)
    Me.OkButton.Name = "OkButton"
    Me.OkButton.Size = New System.Drawing.Size(75, 23)
    Me.OkButton.TabIndex = 11
    Me.OkButton.Text = "Ok"
    Me.OkButton.UseVisualStyleBackColor = True
    '
    'NotOkButton
    '
    Me.NotOkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.NotOkButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.NotOkButton.Location = New System.Drawing.Point(57, 324)
    Me.NotOkButton.Name = "NotOkButton"
    Me.NotOkButton.Size = New System.Drawing.Size(75, 23)
    Me.NotOkButton.TabIndex = 12
    Me.NotOkButton.Text = "Cancel"
    Me.NotOkButton.UseVisualStyleBackColor = True
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'StartUpdateCheckBox
    '
    Me.StartUpdateCheckBox.AutoSize = True
    Me.StartUpdateCheckBox.Location = New System.Drawing.Point(13, 235)
    Me.StartUpdateCheckBox.Name = "StartUpdateCheckBox"
    Me.StartUpdateCheckBox.Size = New System.Drawing.Size(119, 17)
    Me.StartUpdateCheckBox.TabIndex = 13
    Me.StartUpdateCheckBox.Text = "Start display update"
    Me.StartUpdateCheckBox.UseVisualStyleBackColor = True
    '
    'LoadSetupCheckBox
    '
    Me.LoadSetupCheckBox.AutoSize = True
    Me.LoadSetupCheckBox.Location = New System.Drawing.Point(13, 59)
    Me.LoadSetupCheckBox.Name = "LoadSetupCheckBox"
    Me.LoadSetupCheckBox.Size = New System.Drawing.Size(101, 17)
    Me.LoadSetupCheckBox.TabIndex = 14
    Me.LoadSetupCheckBox.Text = "Load Setup No."
    Me.LoadSetupCheckBox.UseVisualStyleBackColor = True
    '
    'SetupNumericUpDown
    '
    Me.SetupNumericUpDown.Location = New System.Drawing.Point(111, 58)
    Me.SetupNumericUpDown.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
    Me.SetupNumericUpDown.Name = "SetupNumericUpDown"
    Me.SetupNumericUpDown.Size = New System.Drawing.Size(50, 20)
    Me.SetupNumericUpDown.TabIndex = 15
    '
    'PresetCheckBox
    '
    Me.PresetCheckBox.AutoSize = True
    Me.PresetCheckBox.Location = New System.Drawing.Point(13, 36)
    Me.PresetCheckBox.Name = "PresetCheckBox"
    Me.PresetCheckBox.Size = New System.Drawing.Size(69, 17)
    Me.PresetCheckBox.TabIndex = 16
    Me.PresetCheckBox.Text = "Preset all"
    Me.PresetCheckBox.UseVisualStyleBackColor = True
    '
    'ScriptFileTextBox
    '
    Me.ScriptFileTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ScriptFileTextBox.Location = New System.Drawing.Point(13, 107)
    Me.ScriptFileTextBox.Name = "ScriptFileTextBox"
    Me.ScriptFileTextBox.Size = New System.Drawing.Size(200, 20)
    Me.ScriptFileTextBox.TabIndex = 19
    '
    'ScriptBrowseButton
    '
    Me.ScriptBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ScriptBrowseButton.Location = New System.Drawing.Point(161, 80)
    Me.ScriptBrowseButton.Name = "ScriptBrowseButton"
    Me.ScriptBrowseButton.Size = New System.Drawing.Size(52, 23)
    Me.ScriptBrowseButton.TabIndex = 18
    Me.ScriptBrowseButton.Text = "Browse ..."
    Me.ScriptBrowseButton.UseVisualStyleBackColor = True
    '
    'ScriptCheckBox
    '
    Me.ScriptCheckBox.AutoSize = True
    Me.ScriptCheckBox.Location = New System.Drawing.Point(13, 84)
    Me.ScriptCheckBox.Name = "ScriptCheckBox"
    Me.ScriptCheckBox.Size = New System.Drawing.Size(79, 17)
    Me.ScriptCheckBox.TabIndex = 17
    Me.ScriptCheckBox.Text = "Send script"
    Me.ScriptCheckBox.UseVisualStyleBackColor = True
    '
    'StartupConfig
    '
    Me.AcceptButton = Me.OkButton
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.NotOkButton
    Me.ClientSize = New System.Drawing.Size(224, 359)
    Me.ControlBox = False
    Me.Controls.Add(Me.ScriptFileTextBox)
    Me.Controls.Add(Me.ScriptBrowseButton)
    Me.Controls.Add(Me.ScriptCheckBox)
    Me.Controls.Add(Me.PresetCheckBox)
    Me.Controls.Add(Me.SetupNumericUpDown)
    Me.Controls.Add(Me.LoadSetupCheckBox)
    Me.Controls.Add(Me.StartUpdateCheckBox)
    Me.Controls.Add(Me.NotOkButton)
    Me.Controls.Add(Me.OkButton)
    Me.Controls.Add(Me.BMSPathTextBox)
    Me.Controls.Add(Me.BMSBrowse)
    Me.Controls.Add(Me.LaunchBMSCheckBox)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.CurrentNumericUpDown)
    Me.Controls.Add(Me.VoltageNumericUpDown)
    Me.Controls.Add(Me.SetCurrentCheckBox)
    Me.Controls.Add(Me.SetVoltageCheckBox)
    Me.Controls.Add(Me.OutputGroupBox)
    Me.Controls.Add(Me.ConnectCheckBox)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximumSize = New System.Drawing.Size(500, 398)
    Me.MinimumSize = New System.Drawing.Size(240, 398)
    Me.Name = "StartupConfig"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Program Start Actions"
    Me.OutputGroupBox.ResumeLayout(False)
    Me.OutputGroupBox.PerformLayout()
    CType(Me.VoltageNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CurrentNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SetupNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ConnectCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents OutputGroupBox As System.Windows.Forms.GroupBox
  Friend WithEvents OutputOffRadioButton As System.Windows.Forms.RadioButton
  Friend WithEvents OutputOnRadioButton As System.Windows.Forms.RadioButton
  Friend WithEvents SetVoltageCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents SetCurrentCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents VoltageNumericUpDown As System.Windows.Forms.NumericUpDown
  Friend WithEvents CurrentNumericUpDown As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents LaunchBMSCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents BMSBrowse As System.Windows.Forms.Button
  Friend WithEvents BMSPathTextBox As System.Windows.Forms.TextBox
  Friend WithEvents OkButton As System.Windows.Forms.Button
  Friend WithEvents NotOkButton As System.Windows.Forms.Button
  Friend WithEvents SetOutputCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents StartUpdateCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents LoadSetupCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents SetupNumericUpDown As System.Windows.Forms.NumericUpDown
  Friend WithEvents PresetCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ScriptFileTextBox As System.Windows.Forms.TextBox
  Friend WithEvents ScriptBrowseButton As System.Windows.Forms.Button
  Friend WithEvents ScriptCheckBox As System.Windows.Forms.CheckBox
End Class
