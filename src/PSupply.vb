''' <summary>
''' Drives a bench power supply over VISA with SCPI text commands, hosting one or two channel
''' display forms and keeping them, the output buttons and cached output states in step with the
''' instrument. Most instrument calls reuse an open connection or open one from the resource combo
''' box text, and show a message box when that fails instead of throwing. Write-style operations
''' such as voltage, current, output selection and setup save/recall close the connection
''' afterwards. The Query* methods leave it open so the matching Read* method can fetch the reply.
''' Connecting runs SetDisplays, then reads the general output state and each channel's output
''' selection, then colours the buttons. The channel displays raise events that route back into
''' SetVoltage, SetCurrent and script sending.
''' </summary>
Public Class PSupply

  ''' <summary>
  ''' The two channel forms, indexed from 0. The array stays empty until PSupply_Load fills it, so
  ''' any ChDisplay or ChannelDisplay access before Load finds Nothing.
  ''' </summary>
  Private ChDisplay(1) As Channel
  ''' <summary>
  ''' Holds 1 or 2. The connection methods reset it from the instrument's Has2Channels answer each
  ''' time they run, which also toggles the channel buttons through the property setter.
  ''' </summary>
  Private _ChannelCount As Byte = 2

  Private WithEvents Ch1Display As New Channel
  Private WithEvents Ch2Display As New Channel

  ''' <summary>
  ''' These limits are copied into both channel displays in PSupply_Load. Nothing else in this class
  ''' reads them, so changing them after Load has no effect here.
  ''' </summary>
  Private _MaxVolt As Double = 20.0
  Private _MaxAmp As Double = 6.0

  ''' <summary>
  ''' Known resource strings. A successful connect adds its resource string once, and
  ''' UpdateNGMResourceItems copies this list into the combo box.
  ''' </summary>
  Private NGM_Resources As New ObjectModel.Collection(Of String)
  Private _NGM As New InstrumentConnection
  Private _IsConnected As Boolean = False

  ''' <summary>
  ''' Cached per-channel output selection, indexed by zero-based channel. GetOutputSelect and
  ''' ReadOutputSelect refresh it from the instrument, and SetButtonColor reads it to choose each
  ''' button's colour.
  ''' </summary>
  Private _OutputSelect(4) As Boolean
  ''' <summary>
  ''' Cached general output state. SetOutputColor reads it to colour OutputButton.
  ''' </summary>
  Private _OutputOn As Boolean

  Public Property ChannelCount() As Byte
    Get
      Return _ChannelCount
    End Get
    Set(ByVal value As Byte)
      _ChannelCount = value
      ' Both channel buttons are shown only for a count above 1, so setting 1 hides them both.
      Ch1Button.Visible = (ChannelCount > 1)
      Ch2Button.Visible = (ChannelCount > 1)
    End Set
  End Property

  Public Property ResourceString()
    Get
      Return NGMResourceComboBox.Text
    End Get
    Set(ByVal value)
      NGMResourceComboBox.Text = value
    End Set
  End Property

  Public Property ChannelsVisible() As Boolean
    Get
      Return Ch1Display.Visible
    End Get
    Set(ByVal value As Boolean)
      Dim i As Integer
      ' With no open connection, i is still 0 here. Only the first display is touched, and it is
      ' hidden whatever value is.
      If _NGM.IsOpen Then
        ' Connected
        For i = 0 To _ChannelCount - 1
          ChDisplay(i).Visible = value
        Next
      Else
        ' Offline
        ChDisplay(i).Visible = False
      End If

      ' Hiding also covers the second display even when ChannelCount is 1, so a display left over
      ' from a two-channel instrument disappears.
      If Not value Then ChDisplay(1).Visible = False

      ' The configuration tab and the channel displays take turns. Showing the channels hides the
      ' tab and offers Configure; hiding them does the reverse.
      ConfigTabControl.Visible = Not value
      ShowChannelsToolStripMenuItem.Visible = Not value
      ConfigureToolStripMenuItem.Visible = value

    End Set
  End Property

  Public Property SelectedConfigTab() As Byte
    Get
      Return CByte(ConfigTabControl.SelectedIndex)
    End Get
    Set(ByVal value As Byte)
      ' Out-of-range indexes are ignored: with three tabs, a value of 3 leaves the current
      ' selection unchanged.
      If value < ConfigTabControl.TabCount Then
        ConfigTabControl.SelectedIndex = value
      End If
    End Set
  End Property

  Public Property OutputSelect(ByVal Channel As Byte) As Boolean
    Get
      ' Any channel at or above ChannelCount reads as not selected rather than throwing.
      If (Channel > -1) And (Channel < _ChannelCount) Then
        Return _OutputSelect(Channel)
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      If (Channel > -1) And (Channel < _ChannelCount) Then
        ' The steps run in this order: update the cache, send OUTP:SEL to the instrument, set the
        ' display mode, then colour the button. SetButtonColor reads both the cache and the Mode,
        ' so it must come last.
        _OutputSelect(Channel) = value
        SetOutputSelect(Channel, value)
        If value Then
          ChannelDisplay(Channel).Mode = OpMode.CV
        Else
          ChannelDisplay(Channel).Mode = OpMode.Off
        End If
        SetButtonColor(Channel)
      End If
    End Set
  End Property

  Public Property OutputOn() As Boolean
    Get
      Return _OutputOn
    End Get
    Set(ByVal value As Boolean)

      ' The cache is set before SetOutputColor runs, because that method colours OutputButton from
      ' _OutputOn.
      _OutputOn = value

      Dim c As Integer

      If Not value Then
        For c = 0 To ChannelCount - 1
          ChannelDisplay(c).Mode = OpMode.Off
        Next
      Else
        For c = 0 To ChannelCount - 1
          ChannelDisplay(c).Mode = OpMode.CV
        Next
      End If

      ' Every channel's display mode is already CV or Off before the command goes out, so the
      ' screen changes even if the instrument write fails.
      SetOutputOn(value)
      SetOutputColor()

    End Set
  End Property

  Public ReadOnly Property ChannelDisplay(ByVal ChannelNo As Byte) As Channel
    Get
      ' Guards against reaching the second display on a single-channel instrument, e.g. ChannelNo
      ' 1 when ChannelCount is 1 throws. Code that indexes ChDisplay directly skips this check.
      If (ChannelNo < 0) Or (ChannelNo > ChannelCount - 1) Then Throw New Exception("Invalid channel number")
      Return ChDisplay(ChannelNo)
    End Get
  End Property

  Public ReadOnly Property IsConnected() As Boolean
    Get
      Return _IsConnected
    End Get
  End Property

  Public Property ResourceCollection() As ObjectModel.Collection(Of String)
    Get
      Return NGM_Resources
    End Get
    Set(value As ObjectModel.Collection(Of String))
      ' Replacing the collection rebuilds the combo box items immediately.
      NGM_Resources = value
      UpdateNGMResourceItems()
    End Set
  End Property

  Public ReadOnly Property HasOptionInstalled(ByVal OptionString As String) As Boolean
    Get
      Return _NGM.HasOptionInstalled(OptionString)
    End Get
  End Property

  Public ReadOnly Property Has2Channels(ByVal OptionString As String) As Boolean
    Get
      Return _NGM.Has2Channels()
    End Get
  End Property

  Public ReadOnly Property InstrumentType() As String
    Get
      Return _NGM.InstrumentType
    End Get
  End Property

  Public ReadOnly Property Serial() As String
    Get
      Return _NGM.Serial
    End Get
  End Property

  Public Sub AddResourceItem(ByVal Item As String)

    NGMResourceComboBox.Items.Add(Item)

  End Sub

  Public Sub ClearResourceItems()

    NGMResourceComboBox.Items.Clear()

  End Sub

  Public Sub QueryVoltage(ByVal Chan As Byte)

    ' Only the query is written; nothing is read back. The reply waits in the instrument until
    ' ReadVoltage is called with the same channel, and the connection is left open for that read.
    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
      ' The VISA connection is open.
      ' Instrument channels are numbered from 1, so Chan 0 selects "INSTrument:NSELect 1".
      VISAWrite(_NGM, "INSTrument:NSELect " & (Chan + 1).ToString & vbLf)
      VISAWrite(_NGM, "MEASure:VOLTage?" & vbLf)
    Else
      MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub

  Public Sub QueryCurrent(ByVal Chan As Byte)

    ' Pairs with ReadCurrent, in the same way that QueryVoltage pairs with ReadVoltage.
    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
      ' The VISA connection is open.
      VISAWrite(_NGM, "INSTrument:NSELect " & (Chan + 1).ToString & vbLf)
      VISAWrite(_NGM, "MEASure:CURRent?" & vbLf)
    Else
      MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub

  Public Sub QueryOutputState()

    ' Pairs with ReadOutputState, which parses the general output reply.
    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
      ' The VISA connection is open.
      VISAWrite(_NGM, "OUTP:GEN?" & vbLf)
    Else
      MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub

  Public Sub QueryOutputSelect(ByVal Chan As Byte)

    ' Pairs with ReadOutputSelect(Chan), which must be given the same channel so the reply lands
    ' in the right cache slot.
    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
      ' The VISA connection is open.
      VISAWrite(_NGM, "INSTrument:NSELect " & (Chan + 1).ToString & vbLf)
      VISAWrite(_NGM, "OUTP:SEL?" & vbLf)
    Else
      MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub

  Public Sub ReadVoltage(ByVal Chan As Byte)
    Dim s As String = ""
    Dim Volts As Double
    VISARead(_NGM, s)
    ' A "NAN" reply marks the channel Off and refreshes its mode indicator, and leaves the
    ' measured voltage unchanged.
    If s = "NAN" Then
      ChannelDisplay(Chan).Mode = OpMode.Off
      ChDisplay(Chan).UpdateMode()
    Else
      ' Val parses only the leading numeric text, so an empty or non-numeric reply gives 0. That
      ' makes the ratio below 0 and puts the channel in CC.
      Volts = Val(s)
      ' Example: with a 12 V setpoint, a reading of 11.995 gives a ratio of about 0.99958, which
      ' is CV; 11.9 gives about 0.9917, which is CC. Only the magnitude is compared, so readings
      ' at or above the setpoint also count as CV.
      If Math.Abs(Volts / ChDisplay(Chan).SVolt) > 0.999 Then
        ' Voltage is stable so channel is in constant voltage mode
        ChDisplay(Chan).Mode = OpMode.CV
      Else
        ' Voltage is not stable so channel is in constant current mode
        ChDisplay(Chan).Mode = OpMode.CC
      End If
      ChDisplay(Chan).MVolt = Volts
    End If
  End Sub

  Public Sub ReadCurrent(ByVal Chan As Byte)
    Dim s As String = ""
    Dim Amps As Double
    VISARead(_NGM, s)
    ' Same "NAN" handling as ReadVoltage. A numeric reply only updates the measured current and
    ' never changes the mode.
    If s = "NAN" Then
      ChannelDisplay(Chan).Mode = OpMode.Off
      ChDisplay(Chan).UpdateMode()
    Else
      Amps = Val(s)
      ChDisplay(Chan).MAmp = Amps
    End If
  End Sub

  Public Sub ReadOutputSelect(ByVal Chan As Byte)
    Dim s As String = ""
    VISARead(_NGM, s)
    ' A reply of "1", or "ON" in any case, counts as selected. Anything else, including "0", "OFF"
    ' or an empty read, counts as not selected.
    _OutputSelect(Chan) = ((s = "1") Or (s.ToUpper = "ON"))
    ' A channel shows CV only when it is selected and the general output is on as well; otherwise
    ' it shows Off.
    If _OutputSelect(Chan) And _OutputOn Then
      ChannelDisplay(Chan).Mode = OpMode.CV
    Else
      ChannelDisplay(Chan).Mode = OpMode.Off
    End If
    SetButtonColor(Chan)
  End Sub

  Public Sub ReadOutputState()
    Dim s As String = ""
    Dim c As Integer
    VISARead(_NGM, s)
    ' Parsed like ReadOutputSelect. The result sets every channel's mode together, then recolours
    ' OutputButton.
    _OutputOn = ((s = "1") Or (s.ToUpper = "ON"))
    If Not _OutputOn Then
      For c = 0 To ChannelCount - 1
        ChannelDisplay(c).Mode = OpMode.Off
      Next
    Else
      For c = 0 To ChannelCount - 1
        ChannelDisplay(c).Mode = OpMode.CV
      Next
    End If
    SetOutputColor()
  End Sub


  Public Sub SetDisplays()
    ' Query the NGM and set displays to specified settings
    ' Connects to the instrument, reads the settings, then disconnects.

    Dim s As String = ""
    Dim c As Integer
    Dim Volts, Amps, SetVolts As Double
    Dim WasVisible As Boolean
    Dim ChannelOutputOn As Boolean = False

    ' Uses a 200 ms open timeout instead of the 1000 ms used elsewhere.
    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 200) Then
      ' The VISA connection is open.
      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If
      For c = 0 To ChannelCount - 1
        ' Each display is shown while its fields change, with layout suspended so the updates
        ' apply in one pass. Its earlier visibility is restored at the end of the iteration.
        WasVisible = ChDisplay(c).Visible
        ChDisplay(c).Show()
        ChDisplay(c).SuspendLayout()
        ' Every query below follows this selection, so each reply belongs to instrument channel c
        ' + 1.
        SCPIWrite(_NGM, "INSTrument:NSELect " & (c + 1).ToString)
        SCPIQuery(_NGM, "OUTPut?", s)
        ChannelOutputOn = (s = "ON") Or (s = "1")
        SCPIQuery(_NGM, "SOURce:VOLTage?", s)
        ' SetVolts is kept separately because the CV/CC test below divides the measurement by it.
        SetVolts = Val(s)
        ChDisplay(c).SVolt = SetVolts
        SCPIQuery(_NGM, "SOURce:CURRent?", s)
        Amps = Val(s)
        ChDisplay(c).SAmp = Amps

        ' Measured values are read only for a channel whose output is on. Otherwise the channel
        ' shows Off, and its old measured readings stay as they were.
        If ChannelOutputOn Then
          SCPIQuery(_NGM, "MEASure:VOLTage?", s)
          Volts = Val(s)
          ChDisplay(c).MVolt = Volts
          SCPIQuery(_NGM, "MEASure:CURRent?", s)
          Amps = Val(s)
          ChDisplay(c).MAmp = Amps
          ' Same 0.999 ratio test as in ReadVoltage.
          If Math.Abs(Volts / SetVolts) > 0.999 Then
            ' Voltage is stable so channel is in constant voltage mode
            ChDisplay(c).Mode = OpMode.CV
          Else
            ' Voltage is not stable so channel is in constant current mode
            ChDisplay(c).Mode = OpMode.CC
          End If
        Else
          ChDisplay(c).Mode = OpMode.Off
        End If

        ChDisplay(c).ResumeLayout()

        If Not WasVisible Then ChDisplay(c).Hide()
      Next
    End If

  End Sub

  Public Sub SetVoltage(ByVal Chan As Byte)

    Try
      ' Controls are re-enabled after the Try block, so they come back even when an exception was
      ' logged.
      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        ' "INST OUT1" style selection, numbered from 1.
        SCPIWrite(_NGM, "INST OUT" & (Chan + 1).ToString)
        ' Sends whatever setpoint the display currently holds, then reports the VISA status and
        ' closes the connection.
        SCPIWrite(_NGM, "VOLT " & ChannelDisplay(Chan).SVolt.ToString)
        NGMStatusTextBox1.Text = "VISA Status = " & _NGM.Status.ToString
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    EnableControls(True)

  End Sub

  Public Sub SetCurrent(ByVal Chan As Byte)

    Try
      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIWrite(_NGM, "INST OUT" & (Chan + 1).ToString)
        ' Sends the display's current setpoint, the counterpart of SetVoltage.
        SCPIWrite(_NGM, "CURR " & ChannelDisplay(Chan).SAmp.ToString)
        NGMStatusTextBox1.Text = "VISA Status = " & _NGM.Status.ToString
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    EnableControls(True)
  End Sub

  Public Sub LoadSetup()

    Try
      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        ' *RCL and *SAV both use memory slot 7; LoadSetup and SaveSetup must keep the same number.
        SCPIWrite(_NGM, "*RCL 7")
        ' Only the recall happens here. The displays are not refreshed; SetDisplays reads the
        ' recalled settings back.
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    EnableControls(True)
  End Sub

  Public Sub SaveSetup()

    Try
      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIWrite(_NGM, "*SAV 7")
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    EnableControls(True)

  End Sub

  ''' <summary>
  ''' Each line is written, then SYST:ERR? is queried, and a reply starting with "0" means no error.
  ''' At the first failed write, failed query or error reply the loop jumps to close1 and returns
  ''' False (DoAbort is never set True). Example: for {"VOLT 5", "XYZ"}, the second error reply does
  ''' not start with "0", a warning shows it, and False is returned after VOLT 5 has already taken
  ''' effect. An empty array returns True without touching the connection, which is left open either
  ''' way.
  ''' </summary>
  Public Function SendScript(ByVal SCPIScript() As String) As Boolean

    Dim i As Integer
    Dim DoAbort As Boolean = False
    Dim OK As Boolean = True
    Dim fOK As Boolean
    Dim Response As String = ""

    Try

      EnableControls(False)

      If SCPIScript.Length > 0 Then

        If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
          ' The VISA connection is open.

          For i = 0 To SCPIScript.Length - 1
            ' Because any failure jumps out at once, OK is still True whenever a write starts.
            OK = OK And SCPIWrite(_NGM, SCPIScript(i))
            If Not OK Then
              fOK = DoAbort
              GoTo close1
            End If

            OK = OK And SCPIQuery(_NGM, "SYST:ERR?", Response)
            If Not OK Then
              fOK = DoAbort
              GoTo close1
            End If

            OK = OK And Response.StartsWith("0")
            If Not OK Then
              MessageBox.Show("SCPI Error '" & Response & "'", _NGM.IDString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              fOK = DoAbort
              GoTo close1
            End If

          Next

        Else

          MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

      End If

      SendScript = OK

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    ' On the normal path this exit skips the close1 label, which is reached only by GoTo.
    Exit Function

close1:

    SendScript = fOK

    Exit Function

  End Function

  Public Function PrepareDIO() As Boolean

    ' Each line of this list is checked against the instrument's error queue as it is sent, in the
    ' same way SendScript checks its lines.
    Dim SCPIScript() As String = {
      "DIO:FAUL 0", ' Clear faults before setting things
      "DIO:FAUL:SOUR OUTP", ' Set DIO to show when ANY of the outputs are over current
      "DIO:FAUL:CHAN ANY",
      "DIO:FAUL:SIGN PULS", ' We use a pulse for over-current. Fault won't clear until over-current event has gone.
      "DIO:FAUL 1", ' Enable DIO over-current fault display
      "DIO:OUTP 1,0", ' Clear OUTPUT 1 bit for DIO1 - we are going to enable output using this bit
      "DIO:OUTP:SOUR 1,OUTP", ' Output on DIO1 tracks output state
      "DIO:OUTP:SIGN 1,PULS", ' We use a pulse to latch output on - the output will stay on until instrument is shut off or until over-current is detected
      "DIO:OUTP 1,1", ' Latch output on
      "DIO:OUTP 2,0", ' Clear OUTPUT 2 bit for DIO2 - we are going to enable output using this bit
      "DIO:OUTP:SOUR 2,OUTP", ' Output on DIO2 tracks output state
      "DIO:OUTP:SIGN 2,PULS", ' We use a pulse to latch output on - the output will stay on until instrument is shut off or until over-current is detected
      "DIO:OUTP 2,1", ' Latch output on
      "TRIG 0",
      "TRIG:SOUR DIO", ' Auto-trigger output on Change of State when input lines go high
      "TRIG:SOUR:DIO:PIN EXT",
      "TRIG:SOUR:DIO:CHAN ANY",
      "TRIG 1",
      "INST OUT1", ' Set instrument 1 on channel 1
      "OUTP:TRIG:BEH ON", ' Set instrument to be outputing output when triggered
      "OUTP:TRIG 1", ' only need outputs on channel 1 in multichannel setup
      "INST OUT2", ' Set instrument 1 on channel 2
      "OUTP:TRIG:BEH ON",
      "OUTP:TRIG 1"}
    ' Must match SCPIScript entry for entry; both have 24. A True line is always sent, and a False
    ' line only to a two-channel instrument. A single-channel instrument skips DIO:FAUL:CHAN ANY,
    ' all DIO2 lines, TRIG:SOUR:DIO:CHAN ANY and both INST OUT lines, but still gets the first
    ' OUTP:TRIG:BEH ON and OUTP:TRIG 1. An extra script line without a mask entry throws and is
    ' logged.
    Dim ScriptMask() As Boolean = {
      True, ' Clear faults before setting things
      True, ' Set DIO to show when ANY of the outputs are over current
      False,
      True, ' We use a pulse for over-current. Fault won't clear until over-current event has gone.
      True, ' Enable DIO over-current fault display
      True, ' Clear OUTPUT 1 bit for DIO1 - we are going to enable output using this bit
      True, ' Output on DIO1 tracks output state
      True, ' We use a pulse to latch output on - the output will stay on until instrument is shut off or until over-current is detected
      True, ' Latch output on
      False, ' Clear OUTPUT 2 bit for DIO2 - we are going to enable output using this bit
      False, ' Output on DIO2 tracks output state
      False, ' We use a pulse to latch output on - the output will stay on until instrument is shut off or until over-current is detected
      False, ' Latch output on
      True, 'TRIG 0
      True,
      True,
      False,
      True,
      False, ' Set instrument 1 on channel 1
      True, ' Set instrument to be outputing output when triggered
      True, ' only need outputs on channel 1 in multichannel setup
      False, ' Set instrument 1 on channel 2
      False, ' Set instrument to be outputing output when triggered
      False} ' only need outputs on channel 1 in multichannel setup
    Dim i As Integer
    Dim DoAbort As Boolean = False
    Dim OK As Boolean = True
    Dim fOK As Boolean
    Dim Response As String = ""

    ' Starting False means a logged exception returns False.
    PrepareDIO = False

    Try

      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.

        For i = 0 To SCPIScript.Length - 1
          If ScriptMask(i) OrElse _NGM.Has2Channels Then
            ' Output goes on or off depens on if instrument is a single channel or not

            OK = OK And SCPIWrite(_NGM, SCPIScript(i))
            If Not OK Then
              fOK = DoAbort
              GoTo close1
            End If

            OK = OK And SCPIQuery(_NGM, "SYST:ERR?", Response)
            If Not OK Then
              fOK = DoAbort
              GoTo close1
            End If

            OK = OK And Response.StartsWith("0")
            If Not OK Then
              MessageBox.Show("SCPI Error '" & Response & "'", _NGM.IDString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              fOK = DoAbort
              GoTo close1
            End If
          End If
        Next
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      PrepareDIO = OK

    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    Exit Function

close1:

    PrepareDIO = fOK

    Exit Function
  End Function

  ''' <summary>
  ''' A line feed is appended and no reply is read. A query sent through here leaves its answer
  ''' waiting for the next read on this connection.
  ''' </summary>
  Public Sub SendCommand(ByVal Cmd As String)

    Try
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        VISAWrite(_NGM, Cmd & vbLf)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
      Exit Sub
    Catch ex As AbortException
      MessageBox.Show(ex.Message, "SCPI Command")
      Exit Sub
    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try
  End Sub

  Public Function Query(ByVal Cmd As String) As String
    Dim Response As String = ""

    Try
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        VISAWrite(_NGM, Cmd & vbLf)
        VISARead(_NGM, Response)
      Else
        MessageBox.Show("Could not open connection to " & _NGM.Description & " " & _NGM.IDString & vbCrLf &
        "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    Catch ex As AbortException
      MessageBox.Show(ex.Message, "SCPI Command")
    Catch ex As Exception
      ProgramLogging(ex.ToString)
    End Try

    ' Returns an empty string when the connection could not be opened or an exception occurred.
    Query = Response

  End Function

  Public Sub HideChannels()
    ' Hides both displays whatever ChannelCount is.
    ChDisplay(0).Hide()
    ChDisplay(1).Hide()
  End Sub

  Private Sub EnableControls(ByVal Enabled As Boolean)

  End Sub

  Private Sub UpdateNGMResourceItems()
    Dim s As String
    ' The combo list is rebuilt from scratch so it mirrors NGM_Resources exactly, with no
    ' duplicates from earlier fills.
    NGMResourceComboBox.Items.Clear()
    For Each s In NGM_Resources
      NGMResourceComboBox.Items.Add(s)
    Next
  End Sub

  Private Sub IDQuery()

    Dim Response As String = ""
    Dim c As Integer

    Try
      EnableControls(False)

      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIQuery(_NGM, "*IDN?", Response)
        NGMIdentTextBox.Text = Response
        NGMStatusTextBox1.Text = "VISA Status = " & _NGM.Status.ToString
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to the NGM." & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If

      For c = 0 To _ChannelCount - 1
        ChDisplay(c).Hide()
      Next

    Catch ex As Exception
      MessageBox.Show(ex.ToString, "*IDN?", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    EnableControls(True)

  End Sub

  Private Sub SetOutputColor()
    If _OutputOn Then
      OutputButton.BackColor = Color.CornflowerBlue
    Else
      OutputButton.BackColor = Color.LightGray
    End If
  End Sub

  Private Sub SetButtonColor(ByVal Channel As Byte)
    ' The table is indexed by the channel's numeric Mode value, so OpMode values must lie in 0 to
    ' 3 or the lookup throws. Entries 0 and 3 share the same colour.
    Dim c(3) As Color
    c(0) = Color.Lime
    c(1) = Color.OrangeRed
    c(2) = Color.Cyan
    c(3) = Color.Lime

    ' A deselected channel is always grey whatever its mode. Channels other than 0 and 1 change
    ' nothing.
    If _OutputSelect(Channel) Then

      Select Case Channel
        Case 0
          Ch1Button.BackColor = c(ChannelDisplay(Channel).Mode)
        Case 1
          Ch2Button.BackColor = c(ChannelDisplay(Channel).Mode)
      End Select
    Else

      Select Case Channel
        Case 0
          Ch1Button.BackColor = Color.LightGray
        Case 1
          Ch2Button.BackColor = Color.LightGray
      End Select

    End If
  End Sub

  Private Sub SetOutputSelect(ByVal Channel As Byte, ByVal State As Boolean)

    Dim OnOff As String

    Try
      EnableControls(False)
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIWrite(_NGM, "INST OUT" & (Channel + 1).ToString)
        If State Then
          OnOff = "ON"
        Else
          OnOff = "OFF"
        End If
        SCPIWrite(_NGM, "OUTP:SEL " & OnOff)
        NGMStatusTextBox1.Text = "VISA Status = " & _NGM.Status.ToString
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to the NGM." & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString, "OUTP:SEL", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    EnableControls(True)

  End Sub

  Private Sub GetOutputSelect(ByVal Channel As Byte)

    Dim Response As String = ""

    Try
      EnableControls(False)
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIWrite(_NGM, "INST OUT" & (Channel + 1).ToString)
        ' Only the cache is updated here, so callers colour the button afterwards with
        ' SetButtonColor.
        SCPIQuery(_NGM, "OUTP:SEL?", Response)
        _OutputSelect(Channel) = ((Response = "1") Or (Response.ToUpper = "ON"))
      Else
        MessageBox.Show("Could not open connection to the NGM." & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString, "OUTP:SEL?", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    EnableControls(True)

  End Sub

  Private Sub SetOutputOn(ByVal State As Boolean)

    Try
      EnableControls(False)
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        Dim OnOff As String
        Dim cmd As String
        If State Then
          OnOff = "ON"
        Else
          OnOff = "OFF"
        End If
        ' A two-channel instrument is switched with the general OUTP:GEN command, a single-channel
        ' one with plain OUTP.
        If _NGM.Has2Channels Then
          cmd = "OUTP:GEN " & OnOff
        Else
          cmd = "OUTP " & OnOff
        End If
        SCPIWrite(_NGM, cmd)
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to the NGM." & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString, "OUTP:GEN", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    EnableControls(True)

  End Sub

  Private Sub GetOutputOn()

    Dim Response As String = ""
    Dim c As Integer

    Try
      EnableControls(False)
      If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
        ' The VISA connection is open.
        SCPIQuery(_NGM, "OUTP:GEN?", Response)
        _OutputOn = ((Response = "1") Or (Response.ToUpper = "ON"))
        ' Modes are forced Off only when the output is off. When it is on, the CV/CC modes that
        ' SetDisplays derived are kept, which is why the connect paths call this after
        ' SetDisplays.
        If Not _OutputOn Then
          For c = 0 To ChannelCount - 1
            ChannelDisplay(c).Mode = OpMode.Off
          Next
        End If
        VISAClose(_NGM)
      Else
        MessageBox.Show("Could not open connection to the NGM." & vbCrLf &
          "Check connection and resource string!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If

      If _NGM.Has2Channels Then
        ChannelCount = 2
      Else
        ChannelCount = 1
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString, "OUTP:GEN?", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    EnableControls(True)

  End Sub

Public Sub TryConnect()
    Dim i, c As Integer

    ' The first display's visibility is captured before SetDisplays, so the view the user had is
    ' restored on all channels afterwards.
    Dim State As Boolean = ChannelDisplay(0).Visible

    If _NGM.IsOpen OrElse OpenVISA(_NGM, NGMResourceComboBox.Text, 1000) Then
      SetDisplays()
      GetOutputOn()
      SetOutputColor()
      For c = 0 To _ChannelCount - 1
        ' GetOutputSelect must run before SetButtonColor, because the colour comes from the
        ' refreshed cache.
        GetOutputSelect(CByte(c))
        SetButtonColor(CByte(c))
      Next
      ConfigTabControl.Visible = Not State
      ShowChannelsToolStripMenuItem.Visible = Not State
      ConfigureToolStripMenuItem.Visible = State
      For i = 0 To _ChannelCount - 1
        ChDisplay(i).Visible = State
      Next
      ' A VISA status of 0 counts as connected. Only then is the resource string added to the
      ' known list, once, and the combo box rebuilt.
      _IsConnected = (_NGM.Status = 0)
      If _IsConnected Then
        If Not NGM_Resources.Contains(_NGM.ResourceString) Then
          NGM_Resources.Add(_NGM.ResourceString)
          UpdateNGMResourceItems()
        End If
      End If

    Else
      _IsConnected = False
    End If
  End Sub

  Private Sub SendSCPIScript()

    Dim SCPIScript() As String = {}

    Try

      With OpenFileDialog1

        ' DataFolder is used only when no folder has been set yet.
        If .InitialDirectory = "" Then .InitialDirectory = DataFolder

        .Filter = "SCPI Scripts (*.scpi)|*.scpi"

        If .ShowDialog() = Windows.Forms.DialogResult.OK Then

          If ReadScript(.FileName, SCPIScript) Then

            ' The script is sent only when an earlier connect succeeded. Afterwards the displays
            ' and output button are refreshed, because the script may have changed settings.
            If IsConnected Then

              SendScript(SCPIScript)
              SetDisplays()
              GetOutputOn()
              SetOutputColor()

            End If

          Else

            MessageBox.Show("Invalid or empty script.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

          End If
        End If
      End With

    Catch ex As Exception
      ' FileClose with no arguments closes every file opened with FileOpen, releasing any file
      ' left open by the exception.
      FileClose()
      ProgramLogging(ex.ToString)
    End Try
  End Sub

  Private Sub ShowChannelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowChannelsToolStripMenuItem.Click
    ConfigTabControl.Hide()
    ChDisplay(0).Show()
    ' The second display is shown only for a two-channel instrument.
    If _ChannelCount > 1 Then ChDisplay(1).Show()
    ShowChannelsToolStripMenuItem.Visible = False
    ConfigureToolStripMenuItem.Visible = True
  End Sub

  Private Sub FindNGMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindNGMButton.Click
    ' Searches for instruments matching either name in the list. A resource string starting with
    ' "Not found" marks a failed search and leaves the boxes untouched.
    FindInstrument(_NGM, {"NGM", "NGL"})
    If Not _NGM.ResourceString.StartsWith("Not found") Then
      NGMResourceComboBox.Text = _NGM.ResourceString
      NGMIdentTextBox.Text = _NGM.IDString
      NGMStatusTextBox1.Text = VISAStatusText(_NGM)
    End If
  End Sub

  Private Sub IDNQueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDNQueryButton.Click
    IDQuery()
  End Sub

  Private Sub ConnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectButton.Click
    Dim i, c As Integer

    ' Runs the same refresh as TryConnect, but afterwards always hides the displays. It also
    ' rebuilds the combo box even when the resource was already listed.
    SetDisplays()
    GetOutputOn()
    SetOutputColor()
    For i = 0 To _ChannelCount - 1
      GetOutputSelect(i)
      SetButtonColor(i)
    Next
    For c = 0 To _ChannelCount - 1
      ChDisplay(c).Hide()
    Next
    _IsConnected = (_NGM.Status = 0)
    If _IsConnected Then
      If Not NGM_Resources.Contains(_NGM.ResourceString) Then NGM_Resources.Add(_NGM.ResourceString)
      UpdateNGMResourceItems()
    End If
  End Sub

  Private Sub OutputButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputButton.Click
    Dim c As Integer
    ' Toggles through the OutputOn property, which updates the modes, sends the command and
    ' recolours the button; the displays are then hidden.
    OutputOn = Not OutputOn
    For c = 0 To ChannelCount - 1
      ChDisplay(c).Hide()
    Next
  End Sub

  Private Sub Ch1Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch1Button.Click
    ' Toggles through OutputSelect, which keeps the cache, the instrument, the mode and the button
    ' colour together.
    OutputSelect(0) = Not OutputSelect(0)
  End Sub

  Private Sub Ch2Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ch2Button.Click
    OutputSelect(1) = Not OutputSelect(1)
  End Sub

  Private Sub NGMScriptButton_Click(sender As Object, e As EventArgs) Handles NGMScriptButton.Click
    SendSCPIScript()
  End Sub

  Private Sub SendSCPIScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendSCPIScriptToolStripMenuItem.Click
    SendSCPIScript()
  End Sub

  Private Sub NGMSndCommandButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGMSndCommandButton.Click
    ' The response box is cleared because SendCommand reads no reply to put there.
    NGMResponseTextBox.Clear()
    SendCommand(NGMCommandTextBox.Text)
  End Sub

  Private Sub NGMSndQueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGMSndQueryButton.Click
    NGMResponseTextBox.Clear()
    NGMResponseTextBox.Text = Query(NGMCommandTextBox.Text)
  End Sub

  Private Sub NGMQueryErrorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGMQueryErrorButton.Click
    ' The error query is put in the command box so the box shows what was sent with the reply.
    NGMCommandTextBox.Text = "SYST:ERR?"
    NGMResponseTextBox.Text = Query(NGMCommandTextBox.Text)
  End Sub

  Private Sub IPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPButton.Click
    ' Loads a TCPIP VISA resource string into the combo box and clears the identity box, so an old
    ' identity isn't shown against the new resource.
    NGMResourceComboBox.Text = "TCPIP0::aaa.bbb.ccc.ddd::inst0::INSTR"
    NGMIdentTextBox.Clear()
  End Sub

  Private Sub PSupply_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    ConfigTabControl.Hide()
    ShowChannelsToolStripMenuItem.Visible = False
    ConfigureToolStripMenuItem.Visible = True

    ' Fills the ChDisplay array from the two WithEvents forms, so their events reach the handlers
    ' below. Each form starts hidden and docked to its own side.
    ChDisplay(0) = Ch1Display
    ChDisplay(0).ChNo = 1
    ChDisplay(0).Mode = OpMode.CV
    ChDisplay(0).MaxVolt = _MaxVolt
    ChDisplay(0).MaxAmp = _MaxAmp
    ' TopLevel must be False before a Form can take another control as its Parent and be hosted
    ' inside this window.
    ChDisplay(0).TopLevel = False
    ChDisplay(0).Parent = Me

    ChDisplay(0).Dock = DockStyle.Left

    ChDisplay(0).Visible = False

    ChDisplay(1) = Ch2Display
    ChDisplay(1).ChNo = 2
    ChDisplay(1).Mode = OpMode.CC
    ChDisplay(1).MaxVolt = _MaxVolt
    ChDisplay(1).MaxAmp = _MaxAmp
    ChDisplay(1).TopLevel = False
    ChDisplay(1).Parent = Me

    ChDisplay(1).Dock = DockStyle.Right

    ChDisplay(1).Visible = False

  End Sub

  Private Sub Ch1Display_ConfigureRequested() Handles Ch1Display.ConfigureRequested
    ' Hides the channels and shows the configuration tab, the same as the Configure menu item.
    ChannelsVisible = False
    ConfigTabControl.Show()
    ConfigureToolStripMenuItem.Visible = False
    ShowChannelsToolStripMenuItem.Visible = True
  End Sub

  Private Sub Ch2Display_ConfigureRequested() Handles Ch2Display.ConfigureRequested
    ChannelsVisible = False
    ConfigTabControl.Show()
    ConfigureToolStripMenuItem.Visible = False
    ShowChannelsToolStripMenuItem.Visible = True
  End Sub

  Private Sub Ch1Display_CurrentChanged() Handles Ch1Display.CurrentChanged
    ' Edits made on a channel display go straight to the instrument for that zero-based channel.
    SetCurrent(0)
  End Sub

  Private Sub Ch1Display_SCPIRequested() Handles Ch1Display.SCPIRequested
    SendSCPIScript()
  End Sub

  Private Sub Ch1Display_VoltageChanged() Handles Ch1Display.VoltageChanged
    SetVoltage(0)
  End Sub

  Private Sub Ch2Display_CurrentChanged() Handles Ch2Display.CurrentChanged
    SetCurrent(1)
  End Sub

  Private Sub Ch2Display_SCPIRequested() Handles Ch2Display.SCPIRequested
    SendSCPIScript()
  End Sub

  Private Sub Ch2Display_VoltageChanged() Handles Ch2Display.VoltageChanged
    SetVoltage(1)
  End Sub

  Private Sub ConfigureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfigureToolStripMenuItem.Click
    ChannelsVisible = False
    ConfigTabControl.Show()
    ConfigureToolStripMenuItem.Visible = False
    ShowChannelsToolStripMenuItem.Visible = True
  End Sub

End Class
