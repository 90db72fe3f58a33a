''' <summary>
''' A WinForms entry control for a target voltage or current, with the unit (V/mV or A/mA) shown in
''' UnitTextBox and the number held in ValueNumericUpDown. InputEntity picks volts or amps and
''' rewrites the caption, button labels and upper limit. The unit buttons switch the unit label and
''' clamp the number against MaxVolt or MaxAmp, and Value converts the number to volts or amps by
''' reading the unit label. ChannelNumber should be set before InputEntity, because only the
''' InputEntity setter builds the caption from it.
''' </summary>
Public Class NumericEntry


    Public Sub New()
        InitializeComponent()
    End Sub

    Dim _InputEntity As Byte = 0
    Dim _ChannelNumber As Byte = 0

    Dim _MaxVolt As Double = 20.0
    Dim _MaxAmp As Double = 6.0

    Public Property InputEntity() As Byte
        Set(ByVal Entity As Byte)
            ' Only 0 (volts) and 1 (amps) are accepted. A Byte is never below 0, so only values
            ' above 1 are ignored.
            If Entity < 0 Or Entity > 1 Then Exit Property
            _InputEntity = Entity

            Select Case Entity
                Case 0  ' Volt 
                    ' A channel of 0 means all channels. 0 is only the starting value, since the
                    ' ChannelNumber setter never stores 0.
                    If ChannelNumber = 0 Then
                        CaptionTextBox.Text = "Set Target Voltage for all Ch"
                    Else
                        CaptionTextBox.Text = "Set Target Voltage for Ch" & _ChannelNumber.ToString
                    End If
                    UnitButton.Text = "V"
                    MilliUnitButton.Text = "mV"
                    If Milli Then
                        UnitTextBox.Text = "mV"
                    Else
                        UnitTextBox.Text = "V"
                    End If

                    ' The limit is in raw control units and ignores MaxVolt, so 20000 fits the mV
                    ' range. The limits are tightened further only when a unit button is clicked.
                    ValueNumericUpDown.Maximum = 20000
                Case 1  ' Amp
                    If ChannelNumber = 0 Then
                        CaptionTextBox.Text = "Set Target Current for all Ch"
                    Else
                        CaptionTextBox.Text = "Set Target Current for Ch" & _ChannelNumber.ToString
                    End If
                    UnitButton.Text = "A"
                    MilliUnitButton.Text = "mA"
                    If Milli Then
                        UnitTextBox.Text = "mA"
                    Else
                        UnitTextBox.Text = "A"
                    End If
                    ValueNumericUpDown.Maximum = 6000
            End Select
        End Set

        Get
            Return _InputEntity
        End Get

    End Property

    Public Property ChannelNumber()
        Set(ByVal chn)
            ' Only channels 1 to 4 are stored, and anything else is silently ignored.
            If chn > 0 And chn < 5 Then
                _ChannelNumber = chn
            End If
        End Set
        Get
            Return _ChannelNumber
        End Get
    End Property

    Public Property MaxVolt As Double
        Get
            Return _MaxVolt
        End Get
        Set(Value As Double)
            _MaxVolt = Value
        End Set
    End Property

    Public Property MaxAmp As Double
        Get
            Return _MaxAmp
        End Get
        Set(Value As Double)
            _MaxAmp = Value
        End Set
    End Property

    Public Property Value As Double
        Get            'Return value in V or A always
            ' The unit is read from the label text rather than a field, so 1500 shown as mA
            ' returns 1.5.
            If UnitTextBox.Text.StartsWith("m") Then
                Return ValueNumericUpDown.Value / 1000
            Else
                Return ValueNumericUpDown.Value
            End If
        End Get
        Set(Value As Double)
            If UnitTextBox.Text.StartsWith("m") Then
                ' Setting 2.5 while the label is mV stores 2500. The result must lie within the
                ' control's Minimum and Maximum, or NumericUpDown throws.
                ValueNumericUpDown.Value = 1000 * Value
            Else
                ValueNumericUpDown.Value = Value
            End If
        End Set
    End Property

    Public Property Milli As Boolean
        Get
            Return UnitTextBox.Text.StartsWith("m")
        End Get
        Set(Milli As Boolean)
            ' This changes only the label and does not rescale the number, so 5 shown as V becomes
            ' 5 mV.
            If Milli Then
                Select Case _InputEntity
                    Case 0 ' Volt
                        UnitTextBox.Text = "mV"
                    Case 1 ' Amp
                        UnitTextBox.Text = "mA"
                End Select
            Else
                Select Case _InputEntity
                    Case 0 ' Volt
                        UnitTextBox.Text = "V"
                    Case 1 ' Amp
                        UnitTextBox.Text = "A"
                End Select
            End If
        End Set
    End Property

    Private Sub UnitButton_Click(sender As Object, e As EventArgs) Handles UnitButton.Click
        Select Case _InputEntity
            Case 0    ' V
                UnitTextBox.Text = "V"
                ' The number is not divided by 1000. With MaxVolt at 20, a value of 5000 shown as
                ' mV is clamped to 20 V rather than becoming 5 V.
                If ValueNumericUpDown.Value > _MaxVolt Then ValueNumericUpDown.Value = _MaxVolt
            Case 1    ' A
                UnitTextBox.Text = "A"
                If ValueNumericUpDown.Value > _MaxAmp Then ValueNumericUpDown.Value = _MaxAmp
        End Select
    End Sub

    Private Sub MilliUnitButton_Click(sender As Object, e As EventArgs) Handles MilliUnitButton.Click
        Select Case _InputEntity
            Case 0    ' V
                UnitTextBox.Text = "mV"
                ' With MaxVolt at 20, the mV ceiling is 20000. The existing number is kept as is
                ' unless it is above that ceiling.
                If ValueNumericUpDown.Value > 1000 * _MaxVolt Then ValueNumericUpDown.Value = 1000 * _MaxVolt
            Case 1    ' A
                UnitTextBox.Text = "mA"
                If ValueNumericUpDown.Value > 1000 * _MaxAmp Then ValueNumericUpDown.Value = 1000 * _MaxAmp
        End Select
    End Sub
End Class
