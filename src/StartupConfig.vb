''' <summary>
''' Exposes the startup options of a settings form as typed properties that read and write the
''' form's controls directly, so the controls themselves hold all the state and there are no backing
''' fields. Numeric setters check the value against a range and silently ignore anything outside it.
''' Two browse handlers share one OpenFileDialog to fill in the file-path text boxes.
''' </summary>
Public Class StartupConfig

  Public Property Connect() As Boolean
    Get
      Connect = ConnectCheckBox.Checked
    End Get
    Set(value As Boolean)
      ConnectCheckBox.Checked = value
    End Set
  End Property

  Public Property Preset() As Boolean
    Get
      Preset = PresetCheckBox.Checked
    End Get
    Set(value As Boolean)
      PresetCheckBox.Checked = value
    End Set
  End Property


  Public Property LoadSetup() As Boolean
    Get
      LoadSetup = LoadSetupCheckBox.Checked
    End Get
    Set(value As Boolean)
      LoadSetupCheckBox.Checked = value
    End Set
  End Property

  Public Property SetupNo() As Byte
    Get
      ' The control's Decimal value is narrowed to Byte on the way out.
      SetupNo = SetupNumericUpDown.Value
    End Get
    Set(value As Byte)
      ' A Byte is never negative, so only the upper bound filters. For example, 12 leaves the
      ' control at its previous value, while 9 is accepted.
      If (value > -1 And value < 10) Then SetupNumericUpDown.Value = value
    End Set
  End Property

  Public Property SendScript() As Boolean
    Get
      SendScript = ScriptCheckBox.Checked
    End Get
    Set(value As Boolean)
      ScriptCheckBox.Checked = value
    End Set
  End Property

  Public Property ScriptFile() As String
    Get
      ScriptFile = ScriptFileTextBox.Text
    End Get
    Set(value As String)
      ScriptFileTextBox.Text = value
    End Set
  End Property

  Public Property SetVoltage() As Boolean
    Get
      SetVoltage = SetVoltageCheckBox.Checked
    End Get
    Set(value As Boolean)
      SetVoltageCheckBox.Checked = value
    End Set
  End Property

  Public Property Voltage() As Double
    Get
      Voltage = VoltageNumericUpDown.Value
    End Get
    Set(value As Double)
      ' Checking against the control's own Minimum and Maximum avoids the exception
      ' NumericUpDown.Value throws for out-of-range values. Rejected values are dropped without
      ' notice.
      If (value <= VoltageNumericUpDown.Maximum And value >= VoltageNumericUpDown.Minimum) Then VoltageNumericUpDown.Value = value
    End Set
  End Property


  Public Property SetCurrent() As Boolean
    Get
      SetCurrent = SetCurrentCheckBox.Checked
    End Get
    Set(value As Boolean)
      SetCurrentCheckBox.Checked = value
    End Set
  End Property


  Public Property Current() As Double
    Get
      Current = CurrentNumericUpDown.Value
    End Get
    Set(value As Double)
      ' This uses the same bounds check as Voltage, against CurrentNumericUpDown's limits.
      If (value <= CurrentNumericUpDown.Maximum And value >= CurrentNumericUpDown.Minimum) Then CurrentNumericUpDown.Value = value
    End Set
  End Property
  Public Property SetOutputState() As Boolean
    Get
      SetOutputState = SetOutputCheckBox.Checked
    End Get
    Set(value As Boolean)
      SetOutputCheckBox.Checked = value
    End Set
  End Property

  Public Property OutputIsOn() As Boolean
    Get
      OutputIsOn = OutputOnRadioButton.Checked
    End Get
    Set(value As Boolean)
      ' Only the "on" radio button is mapped. Setting False unchecks it but does not itself check
      ' any other button.
      OutputOnRadioButton.Checked = value
    End Set
  End Property

  ''' <summary>
  ''' DMM display update beim Programmstart starten/nicht starten
  ''' </summary>
  Public Property StartUpdate() As Boolean
    Get
      StartUpdate = StartUpdateCheckBox.Checked
    End Get
    Set(value As Boolean)
      StartUpdateCheckBox.Checked = value
    End Set
  End Property
  Public Property LaunchBMS() As Boolean
    Get
      LaunchBMS = LaunchBMSCheckBox.Checked
    End Get
    Set(value As Boolean)
      LaunchBMSCheckBox.Checked = value
    End Set
  End Property

  Public Property BMSPath() As String
    Get
      BMSPath = BMSPathTextBox.Text
    End Get
    Set(value As String)
      BMSPathTextBox.Text = value
    End Set
  End Property

  Private Sub BMSBrowse_Click(sender As Object, e As EventArgs) Handles BMSBrowse.Click
    With OpenFileDialog1
      If (BMSPathTextBox.Text = "") Then
        ' With no path yet, the dialog starts in the data folder. Otherwise the existing path is
        ' preselected. Because the dialog is shared, settings from an earlier browse can carry
        ' over.
        .InitialDirectory = M_NG_Global.DataFolder
      Else
        .FileName = BMSPathTextBox.Text
      End If
      ' On Cancel, the text box keeps its old contents.
      If .ShowDialog() = Windows.Forms.DialogResult.OK Then
        BMSPathTextBox.Text = .FileName
      End If
    End With
  End Sub


  Private Sub ScriptBrowseButton_Click(sender As Object, e As EventArgs) Handles ScriptBrowseButton.Click
    With OpenFileDialog1
      ' This follows the same pattern as BMSBrowse_Click, applied to the script path.
      If (ScriptFileTextBox.Text = "") Then
        .InitialDirectory = M_NG_Global.DataFolder
      Else
        .FileName = ScriptFileTextBox.Text
      End If
      If .ShowDialog() = Windows.Forms.DialogResult.OK Then
        ScriptFileTextBox.Text = .FileName
      End If
    End With
  End Sub
End Class
