''' <summary>
''' A dialog for picking how to reach an instrument: over GPIB, TCPIP or USB (RadioButton1,
''' RadioButton2 and RadioButton4, each with a list in ComboBox1 to ComboBox3), or with
''' RadioButton3, which makes CMWRemote false. The caller must set InstrumentDesc first, then each
''' address array, then the matching ident array. The ident setter fills its list with entries whose
''' ident contains any description, and filling a list checks its radio button through the
''' SelectedIndexChanged handlers. ConnectionType and the Selected* properties then pick an entry,
''' and _Found records whether a requested address matched an existing entry.
''' </summary>
Public Class InstConn

    ''' <summary>
    ''' Parallel to _GPIBIdentStrings: index i of both arrays describes one device, so this array
    ''' must be at least as long as the ident array.
    ''' </summary>
    Private _GPIBAddresses() As String
    Private _GPIBIdentStrings() As String

    Private _TCPIPAddresses() As String
    Private _TCPIPIdentStrings() As String

    Private _USBAddresses() As String
    Private _USBIdentStrings() As String

    ''' <summary>
    ''' Written by the CMWRemote setter, but the getter reads RadioButton3 instead of this field.
    ''' </summary>
    Private _CMWRemote As Boolean
    Private _ConnectionType As String

    ''' <summary>
    ''' Set to True by the SelectedGPIBAddress, SelectedTCPIPAddress and SelectedUSBAddress setters
    ''' on a match, and never reset by them; only the Found property clears it.
    ''' </summary>
    Private _Found As Boolean = False

    ''' <summary>
    ''' Substrings an ident must contain for its device to be listed; the ident setters index this
    ''' array, so it must be set before them.
    ''' </summary>
    Private _InstrumentDesc() As String

    Public Property CMWRemote() As Boolean
        Get
            ' True whenever any of the other three radio buttons is checked.
            Return Me.RadioButton3.Checked = False
        End Get
        Set(ByVal value As Boolean)
            Me._CMWRemote = value
            If value = False Then
                Me.RadioButton3.Checked = True
            End If
        End Set
    End Property

    Public Property ConnectionType() As String
        Get
            ' The result follows whichever transport radio is checked; if RadioButton3 is checked,
            ' the last stored value is returned unchanged.
            If Me.RadioButton1.Checked Then
                Me._ConnectionType = "GPIB"
            End If
            If Me.RadioButton2.Checked Then
                Me._ConnectionType = "TCPIP"
            End If
            If Me.RadioButton4.Checked Then
                Me._ConnectionType = "USB"
            End If
            Return Me._ConnectionType
        End Get
        Set(ByVal value As String)
            Me._ConnectionType = value
            ' A transport is checked only when its list has entries; otherwise the dialog falls
            ' back to RadioButton3 and disables Button2. Set this after the ident arrays so the
            ' lists are already filled.
            If value = "GPIB" Then
                If Me.ComboBox1.Items.Count > 0 Then
                    Me.RadioButton1.Checked = True
                Else
                    Me.RadioButton3.Checked = True
                    Me.Button2.Enabled = False
                End If
            End If
            If value = "TCPIP" Then
                If Me.ComboBox2.Items.Count > 0 Then
                    Me.RadioButton2.Checked = True
                Else
                    Me.RadioButton3.Checked = True
                    Me.Button2.Enabled = False
                End If
            End If
            If value = "USB" Then
                If Me.ComboBox3.Items.Count > 0 Then
                    Me.RadioButton4.Checked = True
                Else
                    Me.RadioButton3.Checked = True
                    Me.Button2.Enabled = False
                End If
            End If
        End Set
    End Property

    Public Property GPIBAddresses() As String()
        Get
            Return Me._GPIBAddresses
        End Get
        Set(ByVal value As String())
            Me._GPIBAddresses = value
        End Set
    End Property

    Public Property TCPIPAddresses() As String()
        Get
            Return Me._TCPIPAddresses
        End Get
        Set(ByVal value As String())
            Me._TCPIPAddresses = value
        End Set
    End Property

    Public Property USBAddresses() As String()
        Get
            Return Me._USBAddresses
        End Get
        Set(ByVal value As String())
            Me._USBAddresses = value
        End Set
    End Property

    Public Property GPIBIdentStrings() As String()
        Get
            Return Me._GPIBIdentStrings
        End Get
        Set(ByVal value As String())
            Me._GPIBIdentStrings = value
            Me.RadioButton1.Enabled = False

            ' Null and empty entries are both skipped, because VB string comparison treats Nothing
            ' as "". Each kept entry is shown as "GPIB0::<address>: <ident>".
            For i As Integer = 0 To Me._GPIBIdentStrings.Length - 1
                If Me.GPIBAddresses(i) <> Nothing And Me._GPIBIdentStrings(i) <> Nothing Then
                    For j As Integer = 0 To Me._InstrumentDesc.Length - 1
                        If Me._GPIBIdentStrings(i).Contains(Me._InstrumentDesc(j)) Then
                            Me.ComboBox1.Items.Add("GPIB0::" & Me.GPIBAddresses(i) & ": " & Me._GPIBIdentStrings(i))
                            Me.RadioButton1.Enabled = True
                        End If
                    Next
                End If
            Next
            ' Avoids leaving a disabled radio button checked when no GPIB device matched.
            If Not Me.RadioButton1.Enabled And Me.RadioButton1.Checked Then
                Me.RadioButton3.Checked = True
            End If
            If Me.ComboBox1.Items.Count <> 0 Then
                Me.ComboBox1.Enabled = True
                ' Moving from -1 to 0 raises ComboBox1_SelectedIndexChanged, which checks
                ' RadioButton1. After several lists are filled, the last one filled ends up
                ' checked.
                Me.ComboBox1.SelectedIndex = 0
            End If
        End Set
    End Property

    Public Property TCPIPIdentStrings() As String()
        Get
            Return Me._TCPIPIdentStrings
        End Get
        Set(ByVal value As String())
            Me._TCPIPIdentStrings = value
            Me.RadioButton2.Enabled = False

            For i As Integer = 0 To Me._TCPIPIdentStrings.Length - 1
                If Me._TCPIPIdentStrings(i) <> Nothing And Me._TCPIPAddresses(i) <> Nothing Then
                    For j As Integer = 0 To Me._InstrumentDesc.Length - 1
                        If Me._TCPIPIdentStrings(i).Contains(Me._InstrumentDesc(j)) Then
                            ' TCPIP entries use " | " as the separator, not the ": " used by GPIB
                            ' entries.
                            Me.ComboBox2.Items.Add("TCPIP0::" & Me.TCPIPAddresses(i) & " | " & Me._TCPIPIdentStrings(i))
                            Me.RadioButton2.Enabled = True
                        End If
                    Next
                End If
            Next
            If Not Me.RadioButton2.Enabled And Me.RadioButton2.Checked Then
                Me.RadioButton3.Checked = True
            End If
            If Me.ComboBox2.Items.Count <> 0 Then
                Me.ComboBox2.Enabled = True
                Me.ComboBox2.SelectedIndex = 0
            End If
        End Set
    End Property

    Public Property USBIdentStrings() As String()
        Get
            Return Me._USBIdentStrings
        End Get
        Set(ByVal value As String())
            Me._USBIdentStrings = value
            Me.RadioButton4.Enabled = False

            For i As Integer = 0 To Me._USBIdentStrings.Length - 1
                If Me._USBIdentStrings(i) <> Nothing And Me._USBAddresses(i) <> Nothing Then
                    For j As Integer = 0 To Me._InstrumentDesc.Length - 1
                        If Me._USBIdentStrings(i).Contains(Me._InstrumentDesc(j)) Then
                            ' USB entries carry no prefix: "<address> | <ident>", which is the
                            ' layout the SelectedUSBAddress getter splits.
                            Me.ComboBox3.Items.Add(Me.USBAddresses(i) & " | " & Me._USBIdentStrings(i))
                            Me.RadioButton4.Enabled = True
                        End If
                    Next
                End If
            Next
            If Not Me.RadioButton4.Enabled And Me.RadioButton4.Checked Then
                Me.RadioButton3.Checked = True
            End If
            If Me.ComboBox3.Items.Count <> 0 Then
                Me.ComboBox3.Enabled = True
                Me.ComboBox3.SelectedIndex = 0
            End If
        End Set
    End Property

    Public Property SelectedGPIBIndex() As Integer
        Get
            Return Me.ComboBox1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ' Values at or beyond the item count are ignored, so the current selection is kept.
            If value < Me.ComboBox1.Items.Count Then
                Me.ComboBox1.SelectedIndex = value
            End If
        End Set
    End Property

    Public Property SelectedGPIBAddress() As String
        Get
            ' Returns the whole entry text, prefix and ident included, not just the address.
            Return Me.ComboBox1.SelectedItem
        End Get
        Set(ByVal value As String)
            If Me.ComboBox1.Items.Count > 0 Then
                ' Substring match. The loop does not stop early, so the last matching entry is the
                ' one selected. An address with no match is not added.
                For i As Integer = 0 To Me.ComboBox1.Items.Count - 1
                    If CBool(Me.ComboBox1.Items(i).Contains(value)) Then
                        Me.ComboBox1.SelectedIndex = i
                        Me._Found = True
                    End If
                Next
            End If
        End Set
    End Property
    Public Sub addGPIB(ByVal ident As String)
        Me.ComboBox1.Items.Add(ident)
        Me.RadioButton1.Enabled = True
        Me.ComboBox1.Enabled = True
        Me.ComboBox1.SelectedIndex = (Me.ComboBox1.Items.Count - 1)
    End Sub

    Public Property SelectedTCPIPIndex() As Integer
        Get
            Return Me.ComboBox2.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            If value < Me.ComboBox2.Items.Count Then
                Me.ComboBox2.SelectedIndex = value
            End If
        End Set
    End Property

    Public Property SelectedTCPIPAddress() As String
        Get
            Return Me.ComboBox2.SelectedItem
        End Get
        Set(ByVal value As String)
            ' Exact match on the whole entry. Any other text is added as a new entry and selected,
            ' and _Found is left unchanged.
            If Me.ComboBox2.Items.Contains(value) Then
                Me.ComboBox2.SelectedItem = value
                Me._Found = True
            Else
                Me.addTCPIP(value)
            End If
        End Set
    End Property

    Public Sub addTCPIP(ByVal ident As String)
        Me.ComboBox2.Items.Add(ident)
        Me.RadioButton2.Enabled = True
        Me.ComboBox2.Enabled = True
        Me.ComboBox2.SelectedIndex = (Me.ComboBox2.Items.Count - 1)
    End Sub

    Public Property SelectedUSBIndex() As Integer
        Get
            Return Me.ComboBox3.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            If value < Me.ComboBox3.Items.Count Then
                Me.ComboBox3.SelectedIndex = value
            End If
        End Set
    End Property

    Public Property SelectedUSBAddress() As String
        Get
            Dim Row As String = Me.ComboBox3.SelectedItem
            ' For "ADDR | IDENT", Parts(0) is "ADDR " and dropping its last character gives
            ' "ADDR". An entry without '|' (such as one added by addUSB) is returned whole. The
            ' getter needs an item to be selected.
            Dim Parts() As String = Row.Split("|"c)

            If Parts.Length > 1 Then
                Return Parts(0).Remove(Parts(0).Length - 1)
            End If
            Return Parts(0)
        End Get
        Set(ByVal value As String)
            If Me.ComboBox3.Items.Count > 0 Then
                For i As Integer = 0 To Me.ComboBox3.Items.Count - 1
                    ' Like the GPIB setter, a substring match where the last match wins.
                    If CBool(Me.ComboBox3.Items(i).Contains(value)) Then
                        Me.ComboBox3.SelectedIndex = i
                        Me._Found = True
                    End If
                Next
            End If
            ' Because _Found is never cleared here, set Found to False before this setter, or a
            ' match from an earlier call will stop the value from being added.
            If Not Me._Found Then
                Me.addUSB(value)
            End If
        End Set
    End Property

    Public Property InstrumentDesc() As String()
        Get
            Return Me._InstrumentDesc
        End Get
        Set(ByVal value As String())
            Me._InstrumentDesc = value
            ' The title joins the descriptions with " & ": {"A", "B"} gives "A & B Remote
            ' Connection". The array needs at least one element.
            Me.Text = value(0)
            If value.Length > 1 Then
                For i As Integer = 1 To value.Length - 1
                    Me.Text = Me.Text & " & " & value(i)
                Next
            End If
            Me.Text = Me.Text & " Remote Connection"
        End Set
    End Property

    Public Sub addUSB(ByVal ident As String)
        Me.ComboBox3.Items.Add(ident)
        Me.RadioButton3.Enabled = True
        Me.ComboBox3.Enabled = True
        ' The new entry's index always differs from the old one, so ComboBox3_SelectedIndexChanged
        ' runs and enables and checks RadioButton4.
        Me.ComboBox3.SelectedIndex = (Me.ComboBox3.Items.Count - 1)
    End Sub

    Public Property Found() As Boolean
        Get
            Return Me._Found
        End Get
        Set(ByVal value As Boolean)
            Me._Found = value
        End Set
    End Property

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.RadioButton1.Enabled = True
        ' Clearing the list or its selection (index -1) re-enables the radio button but does not
        ' check it.
        If Me.ComboBox1.SelectedIndex <> -1 Then
            Me.RadioButton1.Checked = True
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.RadioButton2.Enabled = True
        If Me.ComboBox2.SelectedIndex <> -1 Then
            Me.RadioButton2.Checked = True
        End If
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Me.RadioButton4.Enabled = True
        If Me.ComboBox3.SelectedIndex <> -1 Then
            Me.RadioButton4.Checked = True
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim AddressForm As Form2 = New Form2()
        With AddressForm
            .Text = "enter IP address"
            .Textstring = ""

            ' The typed text is added verbatim as a TCPIP entry, without the "TCPIP0::" prefix
            ' that list-built entries carry. Cancel adds nothing.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               addTCPIP(.Textstring)
            End If
            ' The dialog was shown modally, so it is closed and disposed here once its text has
            ' been read.
            .Close()
            .Dispose()
        End With
        AddressForm = Nothing
    End Sub


End Class
