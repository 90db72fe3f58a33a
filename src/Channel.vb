''' <summary>
''' The display of one channel of a power supply. PSupply shows two of them inside its cell.
''' </summary>
Public Class Channel

    ''' <summary>
    ''' VoltageChanged and CurrentChanged are raised only after the entry dialog was confirmed and
    ''' the new set value stored, so a handler can read SVolt or SAmp. ConfigureRequested and
    ''' SCPIRequested are raised from the context menu items, and this class does nothing else with
    ''' them.
    ''' </summary>
    Public Event VoltageChanged()
    Public Event CurrentChanged()
    Public Event ConfigureRequested()
    Public Event SCPIRequested()

    ''' <summary>
    ''' The setters below write to the labels, so the labels show these defaults only after a
    ''' property has been set once.
    ''' </summary>
    Private _ChNo As Byte = 1
    Private _CellNumber As Integer = 0
    Private _Mode As OpMode = OpMode.Off
    ''' <summary>
    ''' The limits are handed to the entry dialog as its maximums. The SVolt and SAmp setters do not
    ''' check against them.
    ''' </summary>
    Private _MaxVolt As Double = 20.0
    Private _MaxAmp As Double = 6.0
    Private _SVolt As Double = 0.0
    Private _SAmp As Double = 0.0
    Private _MVolt As Double = 0.0
    Private _MAmp As Double = 0.0

    Public Property ChNo() As Byte
        Get
            Return _ChNo
        End Get
        Set(ByVal value As Byte)
            _ChNo = value
            ChannelLabel.Text = "Ch" & value.ToString
        End Set
    End Property

    Public Property CellNumber() As Integer
        Get
            Return _CellNumber
        End Get
        Set(ByVal value As Integer)
            _CellNumber = value
            CellLabel.Text = "Cell " & value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode only stores it; UpdateMode or a new measured value shows it.
    ''' </summary>
    Public Property Mode() As OpMode
        Get
            Return _Mode
        End Get
        Set(ByVal value As OpMode)
            _Mode = value
        End Set
    End Property

    Public Property MaxVolt() As Double
        Get
            Return _MaxVolt
        End Get
        Set(ByVal value As Double)
            _MaxVolt = value
        End Set
    End Property

    Public Property MaxAmp() As Double
        Get
            Return _MaxAmp
        End Get
        Set(ByVal value As Double)
            _MaxAmp = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the value and shows it with three decimals, e.g. 3.3 becomes "Set 3.300 V". Setting
    ''' it from code raises no VoltageChanged; only a click on the label followed by OK does.
    ''' </summary>
    Public Property SVolt() As Double
        Get
            Return _SVolt
        End Get
        Set(ByVal value As Double)
            _SVolt = value
            SVoltLabel.Text = "Set " & value.ToString("0.000") & " V"
        End Set
    End Property

    Public Property SAmp() As Double
        Get
            Return _SAmp
        End Get
        Set(ByVal value As Double)
            _SAmp = value
            SAmpLabel.Text = "Set " & value.ToString("0.000") & " A"
        End Set
    End Property

    ''' <summary>
    ''' A measured value also refreshes the mode label, so a caller that has new values for both
    ''' should set Mode first and then MVolt or MAmp.
    ''' </summary>
    Public Property MVolt() As Double
        Get
            Return _MVolt
        End Get
        Set(ByVal value As Double)
            _MVolt = value
            MVoltLabel.Text = value.ToString("0.000") & " V"
            UpdateMode()
        End Set
    End Property

    Public Property MAmp() As Double
        Get
            Return _MAmp
        End Get
        Set(ByVal value As Double)
            _MAmp = value
            MAmpLabel.Text = value.ToString("0.000") & " A"
            UpdateMode()
        End Set
    End Property

    ''' <summary>
    ''' The label text is the enum name. CV is lime, CC is orange-red and CR is cyan; any other
    ''' mode, Off included, is light gray.
    ''' </summary>
    Public Sub UpdateMode()
        ModeLabel.Text = _Mode.ToString
        Select Case _Mode
            Case OpMode.CV
                ModeLabel.ForeColor = Color.Lime
            Case OpMode.CC
                ModeLabel.ForeColor = Color.OrangeRed
            Case OpMode.CR
                ModeLabel.ForeColor = Color.Cyan
            Case Else
                ModeLabel.ForeColor = Color.LightGray
        End Select
    End Sub

    ''' <summary>
    ''' Opens the entry dialog for the set voltage (Entity 0) or current (Entity 1). Returns True
    ''' when the user confirmed a new value, which is then stored.
    ''' </summary>
    Private Function EnterValue(ByVal Entity As Byte) As Boolean
        ' A new dialog is made for each entry and disposed at the end, after its Value was read.
        ' Entity 0 means the voltage; any other value is treated as the current.
        Dim Num As New NumericEntry
        ' ChannelNumber must be set before InputEntity, which reads it for the caption.
        Num.ChannelNumber = ChNo
        Num.InputEntity = Entity
        ' The value is passed in volts or amperes, not milli units.
        Num.Milli = False
        Num.MaxVolt = _MaxVolt
        Num.MaxAmp = _MaxAmp
        If Entity = 0 Then Num.Value = _SVolt Else Num.Value = _SAmp
        ' On Cancel the result is False and neither the stored value nor the label changes.
        EnterValue = (Num.ShowDialog() = DialogResult.OK)
        If EnterValue Then
            ' Goes through the property so that the label shows the new value before the event is
            ' raised.
            If Entity = 0 Then SVolt = Num.Value Else SAmp = Num.Value
        End If
        Num.Dispose()
    End Function

    Private Sub SVoltLabel_Click(sender As Object, e As EventArgs) Handles SVoltLabel.Click
        If EnterValue(0) Then RaiseEvent VoltageChanged()
    End Sub

    Private Sub SAmpLabel_Click(sender As Object, e As EventArgs) Handles SAmpLabel.Click
        If EnterValue(1) Then RaiseEvent CurrentChanged()
    End Sub

    Private Sub ConfigureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfigureToolStripMenuItem.Click
        RaiseEvent ConfigureRequested()
    End Sub

    Private Sub SendSCPIScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendSCPIScriptToolStripMenuItem.Click
        RaiseEvent SCPIRequested()
    End Sub

End Class
