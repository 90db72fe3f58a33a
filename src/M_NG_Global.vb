' Wraps VISA calls for talking to instruments over GPIB, USB, TCPIP or serial resources: one
' InstrumentConnection object carries the session handle, the last VISA status, the identity reply
' and the option list, and every shared helper reads and updates it. OpenVISA has to run first,
' because it is the only code here that sets IsOpen, and VISAWrite, the VISARead overloads and the
' SCPI helpers built on them refuse to work without it. OpenVISA opens the resource, reads *IDN?,
' raises the timeout, empties the instrument's error queue and reads *OPT?. SCPIWrite and
' SCPIQuery follow each command with a SYST:ERR? round trip through VISAOk, while the NC variants
' skip it. FindInstrument scans resources through FindVISADevices and findVISASection, filters
' them by identity text and lets the user pick one in a dialog. Most helpers report failures in a
' message box and return False or an empty string, while VISAOk passes an AbortException on to its
' caller.
Imports System.Text
Imports Multi_NGx.VISA.VISA

Public Class M_NG_Global

    Enum Model
        NGM100
        NGL100
    End Enum

    Enum OpMode
        CV
        CC
        CR
        Off
    End Enum

    Enum Entity
        Voltage
        Current
        Power
    End Enum

    ''' <summary>
    ''' Holds one instrument's session state; the shared helpers take it ByRef and overwrite Status
    ''' after their VISA calls, so after a helper returns Status holds the code of its last call.
    ''' </summary>
    Public Class InstrumentConnection
        Public Description As String
        Public IDString As String
        ''' <summary>
        ''' Session handle filled by viOpen in OpenVISA; 0 until then.
        ''' </summary>
        Public InstrumentHandle As Integer
        ''' <summary>
        ''' Set True by OpenVISA only when the *IDN? reply is non-empty, and cleared by VISAClose;
        ''' the checked write and read helpers show "No connection open" while it is False.
        ''' </summary>
        Public IsOpen As Boolean
        Public Status As Integer
        Public ResourceString As String
        ''' <summary>
        ''' Left Nothing by both constructors until OpenVISA reads a *OPT? reply; HasOptionInstalled
        ''' then runs into an exception and returns False.
        ''' </summary>
        Public InstalledOptions As String

        ''' <summary>
        ''' Description names the instrument in every error message the helpers build.
        ''' </summary>
        Public Sub New(ByVal _desc As String)

            Description = _desc
            IDString = String.Empty
            ResourceString = String.Empty
            InstrumentHandle = 0
            IsOpen = False
            Status = 0

        End Sub

        Sub New()

            Description = String.Empty
            IDString = String.Empty
            ResourceString = String.Empty
            InstrumentHandle = 0
            IsOpen = False
            Status = 0

        End Sub

        ''' <summary>
        ''' Looks at the second comma-separated field of the *IDN? reply, the model field in the
        ''' usual SCPI layout; e.g. "Maker,XY202,100001/101234,1.0" gives "XY202", which ends with
        ''' "2", so True. A reply with no comma gives False, and a Nothing IDString is logged and
        ''' gives False.
        ''' </summary>
        Public Function Has2Channels() As Boolean

            Has2Channels = False

            Try
                Dim S() As String
                S = IDString.Split(","c)

                If S.Length > 1 Then Has2Channels = S(1).EndsWith("2")


            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try

        End Function

        Public Function HasOptionInstalled(ByVal CheckOption As String) As Boolean

            HasOptionInstalled = False

            Try
                ' And binds tighter than Or, so this reads (CheckOption starts with "K" and the
                ' list contains "K0") or the list contains CheckOption; e.g. "K12" against "K0,K3"
                ' is True through the first part, "K3" against "K3" through the second. Both
                ' operands are always evaluated, so a Nothing InstalledOptions throws even when
                ' the first test is False.
                HasOptionInstalled = CheckOption.StartsWith("K") And (InstalledOptions.Contains("K0")) Or InstalledOptions.Contains(CheckOption)
            Catch ex As Exception
                ProgramLogging(ex.ToString)
            End Try

        End Function

        ''' <summary>
        ''' Second field of IDString; throws IndexOutOfRangeException when the identity has no
        ''' comma.
        ''' </summary>
        Public ReadOnly Property InstrumentType() As String
            Get
                Dim S() As String = IDString.Split(","c)
                Return S(1)
            End Get
        End Property
        ''' <summary>
        ''' Returns the part after the first "/" in the third field of IDString; e.g.
        ''' "Maker,XY202,100001/101234,1.0" gives "101234". An identity with fewer than three
        ''' fields, or a third field without "/", throws.
        ''' </summary>
        Public ReadOnly Property Serial() As String
            Get
                Dim S() As String = IDString.Split(","c)
                Dim T() As String = S(2).Split("/"c)
                Return T(1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Carries VISA or SCPI error text built from Description and the status or error reply. Most
    ''' helpers catch it in their own Catch blocks and turn it into a message box; VISAOk rethrows
    ''' it, so it reaches callers of SCPIWrite and SCPIQuery.
    ''' </summary>
    Public Class AbortException
        Inherits Exception

        Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub

    End Class
    Public Class PrintException
        Inherits Exception

        Sub New(ByVal msg As String)
            MyBase.New(msg)
        End Sub

    End Class

    ''' <summary>
    ''' Empty means ProgramLogging writes nothing.
    ''' </summary>
    Private Shared _LogFileName As String = ""
    ''' <summary>
    ''' Shared encoder for all string I/O; characters outside ASCII are sent and received as "?".
    ''' </summary>
    Private Shared ASCII As ASCIIEncoding = New ASCIIEncoding()

    ''' <summary>
    ''' Progress box reused by FindVISADevices; it is embedded in the main form rather than shown as
    ''' a separate window.
    ''' </summary>
    Private Shared AnnouncementBox As New Announcement()

    ''' <summary>
    ''' Every descriptor that OpenVISA opened successfully, each stored once.
    ''' </summary>
    Private Shared _NGM_Resources As New ObjectModel.Collection(Of String)

    Private Shared _ProgramFolder As String = ""
    Private Shared _DataFolder As String = ""

    Private Shared _Version As String = "1.0.0"

    ''' <summary>
    ''' Busy-waits for more than DelayTime milliseconds while pumping the message loop, so the
    ''' window keeps repainting; findVISASection uses it to give an instrument 500 ms before reading
    ''' its identity.
    ''' </summary>
    Private Shared Sub Delay(ByVal DelayTime As Long)

        Dim T As Long = Environment.TickCount
        Do
            Application.DoEvents()
        Loop Until (Environment.TickCount - T) > DelayTime

    End Sub

    Public Shared Sub ErrorMessage(ByVal Message1 As String, ByVal Message2 As String, ByVal Caption As String)

        Dim Msg As String = Message1
        ' An empty Message2 gives a one-line message.
        If Message2 <> String.Empty Then Msg &= vbCrLf & Message2
        MessageBox.Show(Msg, Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

    ''' <summary>
    ''' Appends one line through file number 13. Any I/O error is swallowed and FileClose(13) runs
    ''' on every path, so the log is not held open between calls and a failed append drops that line
    ''' without notice.
    ''' </summary>
    Public Shared Sub ProgramLogging(ByVal Text As String)
        Try
            If _LogFileName <> "" Then
                FileOpen(13, _LogFileName, OpenMode.Append)
                PrintLine(13, Text)
            End If
        Catch ex As Exception

        End Try
        FileClose(13)
    End Sub
    ''' <summary>
    ''' Opens Descriptor and fills Instr; Tmo is the viOpen timeout in milliseconds. The order is: a
    ''' 1000 ms I/O timeout for the identity query, the *IDN? read that sets IsOpen, then a 60000 ms
    ''' timeout for all later calls, the error-queue flush and the *OPT? read. Returns False when
    ''' *IDN? gets no answer, when a VISA call fails, or on any exception, which also shows a
    ''' "Connection error" box.
    ''' </summary>
    Public Shared Function OpenVISA(ByRef Instr As InstrumentConnection, ByVal Descriptor As String, Optional ByVal Tmo As Integer = 1000) As Boolean

        Dim RM As Integer
        Dim S As String = String.Empty
        Try

            'Connect with visa if visa ok get id string 
            '------------------------------------------

            'viOpenDefaultRM
            Instr.Status = viOpenDefaultRM(RM)
            ' A failed resource-manager open ends in the Catch below: message box and False.
            If Instr.Status <> VI_SUCCESS Then

                Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
            End If

            'viOpen
            Instr.Status = viOpen(RM, Descriptor, 0, Tmo, Instr.InstrumentHandle)
            ' On a failed viOpen the whole block is skipped and False is returned, since Status
            ' keeps the viOpen error.
            If Instr.Status = VI_SUCCESS Then

                'viSetAttribute
                Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_TMO_VALUE, 1000)
                ' If this timeout cannot be set, the identity query is skipped, IsOpen stays
                ' False, and none of the steps that need IsOpen run.
                If Instr.Status = VI_SUCCESS Then

                ' The Try variants are used because IsOpen is still False here and VISAWrite and
                ' VISARead would refuse.
                If VISATryWrite(Instr, "*IDN?" & vbLf) Then
                    If VISATryRead(Instr, S) Then

                        ' Only a non-empty identity reply marks the connection open; Descriptor is
                        ' kept so VISAReceive can tell serial resources by their "ASRL" prefix.
                        Instr.IsOpen = (S.Length > 0)
                        Instr.IDString = S
                        Instr.ResourceString = Descriptor

                    Else
                        'Not responding to *IDN?
                        Return False
                    End If

                Else
                    'Is this Statuscode of interest? 101, -520, -521, 36769, -1073676287
                    Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))

                End If
                End If

                'viSetAttribute
                Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_TMO_VALUE, 60000)
                ' This call overwrites Status, so from here on the checks and the return value
                ' depend on it and on the calls that follow.
                If Instr.Status <> VI_SUCCESS Then

                    'Is this Statuscode of interest? 101, -520, -521, 36769, -1073676287
                    Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))

                End If

                'Clean up error log in instrument

                If (Instr.IsOpen And Instr.Status = VI_SUCCESS) Then

                    'Get Resources in use
                    If Not _NGM_Resources.Contains(Descriptor) Then _NGM_Resources.Add(Descriptor)



                    ' Removes errors the instrument queued before this session, so the first
                    ' VISAOk after opening reports only new ones.
                    Call FlushVISAErrorQueue(Instr)


                    'Get Options

                    Try
                        ' The return value below is taken from Status as this query leaves it, so
                        ' its outcome decides what OpenVISA returns even though IsOpen is already
                        ' True.
                        If VISATryWrite(Instr, "*OPT?" & vbLf) Then
                            If VISATryRead(Instr, S) Then
                                Instr.InstalledOptions = S
                            End If
                        End If
                    Catch ex As Exception
                        ProgramLogging(ex.ToString)
                    End Try

                End If


            End If
            Return Instr.Status = VI_SUCCESS

        Catch ex As Exception
            ' Also reached through the AbortException thrown above; VISATryWrite has then already
            ' shown its own "Write error" box.
            MessageBox.Show("Connection error", "Open VISA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Gives only the numeric status as text; VisaStatus gives the VISA library's description of
    ''' it.
    ''' </summary>
    Public Shared Function VISAStatusText(ByRef Instr As InstrumentConnection) As String

        Return Instr.Status.ToString

    End Function
    ''' <summary>
    ''' Like VISAWrite but without the IsOpen check, for use while OpenVISA is still connecting.
    ''' </summary>
    Public Shared Function VISATryWrite(ByRef Instr As InstrumentConnection, ByVal Message As String) As Boolean
        Dim RetCount As Integer
        Dim Buffer(Message.Length) As Byte

        Try

            ' Exactly Message.Length characters are encoded and sent, so the terminator has to be
            ' part of Message, as the vbLf in "*IDN?" & vbLf is.
            ASCII.GetBytes(Message & vbCrLf, 0, Message.Length, Buffer, 0)
            ' A failed write throws into the Catch below, so the caller gets False after a "Write
            ' error" box and Status keeps the failing code.
            Instr.Status = viWrite(Instr.InstrumentHandle, Buffer, Message.Length, RetCount)
            If Instr.Status <> VI_SUCCESS Then
                Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
            End If
            Return Instr.Status = VI_SUCCESS

        Catch ex As Exception
            MessageBox.Show("Write error", "VISAWrite", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends the Message.Length characters of Message and adds no terminator of its own; callers
    ''' supply it, as SCPIWrite does with vbCrLf. Without an open connection it shows a box and
    ''' returns False, leaving Status untouched.
    ''' </summary>
    Public Shared Function VISAWrite(ByRef Instr As InstrumentConnection, ByVal Message As String) As Boolean
        Dim RetCount As Integer
        Dim Buffer(Message.Length) As Byte

        Try

            If Instr.IsOpen Then
                ASCII.GetBytes(Message & vbCrLf, 0, Message.Length, Buffer, 0)
                Instr.Status = viWrite(Instr.InstrumentHandle, Buffer, Message.Length, RetCount)
                If Instr.Status <> VI_SUCCESS Then
                    Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
                End If
                Return Instr.Status = VI_SUCCESS
            Else
                MessageBox.Show("No connection open", "VISAWrite", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Write error", "VISAWrite", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends the whole byte array as given, without going through the ASCII encoder.
    ''' </summary>
    Public Shared Function VISAByteWrite(ByRef Instr As InstrumentConnection, ByVal Buffer() As Byte) As Boolean

        Dim RetCount As Integer
        Try

            If Instr.IsOpen Then
                Instr.Status = viWrite(Instr.InstrumentHandle, Buffer, Buffer.Length, RetCount)
                If Instr.Status <> VI_SUCCESS Then
                    Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
                End If
                Return Instr.Status = VI_SUCCESS
            Else
                MessageBox.Show("No connection open", "VISAWrite", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If


        Catch ex As Exception
            MessageBox.Show("Write error", "VISAWrite", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads a whole reply in 1024-byte pieces. Up to three reads are tried until one returns data,
    ''' so a silent device gives an empty Message after three timeouts. A piece ending with
    ''' VI_SUCCESS_MAX_CNT filled the count and more follows, so all its bytes are kept; the final
    ''' piece loses its last byte, the terminator. E.g. a 1500-byte reply ending in LF comes as 1024
    ''' bytes (MAX_CNT) plus 476 (SUCCESS) and yields 1499 characters.
    ''' </summary>
    Public Overloads Shared Function VISARead(ByRef Instr As InstrumentConnection, ByRef Message As String) As Boolean
        Dim RecBuffer(1024) As Byte
        Dim i As Integer = 0
        Dim recCnt As Integer

        Try

            If Instr.IsOpen Then
                Do
                    Instr.Status = viRead(Instr.InstrumentHandle, RecBuffer, 1024, recCnt)
                    If recCnt = 0 Then

                    End If
                    i += 1
                Loop Until (recCnt > 0) Or i = 3

                ' No data after three attempts sets Message to empty rather than leaving it
                ' unchanged.
                If (Not (RecBuffer Is Nothing)) And (recCnt > 0) Then
                    If Instr.Status = VI_SUCCESS_MAX_CNT Then
                        Message = New String(ASCII.GetChars(RecBuffer, 0, recCnt))
                    Else
                        Message = New String(ASCII.GetChars(RecBuffer, 0, recCnt - 1))
                    End If
                Else
                    Message = String.Empty
                End If

                'check if more to come
                While (Instr.Status = VI_SUCCESS_MAX_CNT)
                    Instr.Status = viRead(Instr.InstrumentHandle, RecBuffer, 1024, recCnt)
                    If (Not (RecBuffer Is Nothing)) And (recCnt > 0) Then
                        If Instr.Status = VI_SUCCESS_MAX_CNT Then
                            Message &= New String(ASCII.GetChars(RecBuffer, 0, recCnt))
                        Else
                            Message &= New String(ASCII.GetChars(RecBuffer, 0, recCnt - 1))
                        End If
                    End If
                End While
                ' Only a final VI_SUCCESS gives True; another success code, such as
                ' VI_SUCCESS_TERM_CHAR, still leaves the text in Message but returns False.
                Return Instr.Status = VI_SUCCESS
            Else
                MessageBox.Show("No connection open", "VISARead", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Read error", "VISARead", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same reading rules as the first VISARead overload, without the IsOpen check, so OpenVISA can
    ''' read the identity before the connection is marked open.
    ''' </summary>
    Public Shared Function VISATryRead(ByRef Instr As InstrumentConnection, ByRef Message As String) As Boolean
        Dim RecBuffer(1024) As Byte
        Dim i As Integer = 0
        Dim recCnt As Integer

        Try

            Do
                Instr.Status = viRead(Instr.InstrumentHandle, RecBuffer, 1024, recCnt)
                If recCnt = 0 Then

                End If
                i += 1
            Loop Until (recCnt > 0) Or i = 3

            If (Not (RecBuffer Is Nothing)) And (recCnt > 0) Then
                If Instr.Status = VI_SUCCESS_MAX_CNT Then
                    Message = New String(ASCII.GetChars(RecBuffer, 0, recCnt))
                Else
                    Message = New String(ASCII.GetChars(RecBuffer, 0, recCnt - 1))
                End If
            Else
                Message = String.Empty
            End If

            'check if more to come
            While (Instr.Status = VI_SUCCESS_MAX_CNT)
                Instr.Status = viRead(Instr.InstrumentHandle, RecBuffer, 1024, recCnt)
                If (Not (RecBuffer Is Nothing)) And (recCnt > 0) Then
                    If Instr.Status = VI_SUCCESS_MAX_CNT Then
                        Message &= New String(ASCII.GetChars(RecBuffer, 0, recCnt))
                    Else
                        Message &= New String(ASCII.GetChars(RecBuffer, 0, recCnt - 1))
                    End If
                End If
            End While
            Return Instr.Status = VI_SUCCESS

        Catch ex As Exception
            MessageBox.Show("Read error", "VISARead", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads one piece of at most BytesToRead bytes, with no follow-up reads, and returns True only
    ''' when VI_SUCCESS_MAX_CNT shows the count was filled. VISAReceive relies on this for a block
    ''' header: reading 2 bytes of "#41000…" gives "#4" and True, then reading 4 gives "1000". A
    ''' shorter piece loses its last byte and returns False.
    ''' </summary>
    Public Overloads Shared Function VISARead(ByRef Instr As InstrumentConnection, ByVal BytesToRead As Integer, ByRef Message As String) As Boolean

        Dim RecBuffer(BytesToRead - 1) As Byte
        Dim i As Integer = 0
        Dim RetCount As Integer

        Try
            If Instr.IsOpen Then

                Do
                    Instr.Status = viRead(Instr.InstrumentHandle, RecBuffer, BytesToRead, RetCount)
                    If RetCount = 0 Then

                    End If
                    i += 1
                Loop Until (RetCount > 0) Or i = 3


                If (Not (RecBuffer Is Nothing)) And (RetCount > 0) Then
                    If Instr.Status = VI_SUCCESS_MAX_CNT Then
                        Message = New String(ASCII.GetChars(RecBuffer, 0, RetCount))
                    Else
                        Message = New String(ASCII.GetChars(RecBuffer, 0, RetCount - 1))
                    End If
                Else
                    Message = String.Empty
                End If
                Return Instr.Status = VI_SUCCESS_MAX_CNT
            Else
                MessageBox.Show("No connection open", "VISARead", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Read error", "VISARead", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sizes Buffer to BytesToRead, reads once with up to three attempts, then trims it to the
    ''' bytes received; with nothing received, ReDim Preserve Buffer(-1) leaves an empty array.
    ''' Unlike the string reads, no byte is dropped.
    ''' </summary>
    Public Shared Function VISAByteRead(ByRef Instr As InstrumentConnection, ByVal BytesToRead As Integer, ByRef Buffer() As Byte) As Boolean

        Dim RetCount As Integer
        Dim i As Integer = 0
        ReDim Buffer(BytesToRead - 1)

        Try
            If Instr.IsOpen Then

                Do
                    Instr.Status = viRead(Instr.InstrumentHandle, Buffer, BytesToRead, RetCount)
                    If RetCount = 0 Then

                    End If
                    i += 1
                Loop Until (RetCount > 0) Or i = 3

                ReDim Preserve Buffer(RetCount - 1)

                ' A read stopped by the byte count returns VI_SUCCESS_MAX_CNT, and Buffer holds the
                ' data then too.
                Return (Instr.Status = VI_SUCCESS) Or (Instr.Status = VI_SUCCESS_MAX_CNT)
            Else
                MessageBox.Show("No connection open", "VISAByteRead", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Read error", "VISAByteRead", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Asks the instrument for a stored file with DATA:DATA? and streams the reply into the local
    ''' Destination file through the other overload. A failed write returns False without reading.
    ''' </summary>
    Public Overloads Shared Function VISAReceive(ByRef Instr As InstrumentConnection, ByVal Filename As String, ByVal Destination As String) As Boolean

        Dim DidIt As Boolean = False
        Try
            If Instr.IsOpen Then
                Application.DoEvents()
                If VISAWrite(Instr, "DATA:DATA? '" & Filename & "'" & vbLf) Then

                    DidIt = VISAReceive(Instr, Destination)

                End If

            Else
                MessageBox.Show("No connection open", "VISAReceive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Receive error", "VISAReceive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return DidIt

    End Function
    ''' <summary>
    ''' Receives an IEEE 488.2 definite-length block "#&lt;n&gt;&lt;n digits&gt;&lt;data&gt;"
    ''' straight into the Destination file. For "#41000" the header says 4 digits follow, they read
    ''' as 1000, and viReadToFile then copies 1000 bytes. On serial resources the end-in condition
    ''' is switched off first, so a data byte equal to the termination character cannot end the
    ''' transfer.
    ''' </summary>
    Public Overloads Shared Function VISAReceive(ByRef Instr As InstrumentConnection, ByVal Destination As String) As Boolean
        Dim BytesToRead As UInteger
        Dim BytesRead As UInteger
        Dim MSG As String = "  "
        Dim Expect As UInteger

        Try
            If Instr.IsOpen Then
                Application.DoEvents()

                If Instr.ResourceString.StartsWith("ASRL") Then
                    Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_ASRL_END_IN, VI_ASRL_END_NONE)
                    If Instr.Status <> VI_SUCCESS Then
                        Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
                    End If
                End If


                ' Repeats until the 2-byte read returns text; a read that does not fill both bytes
                ' returns False at once.
                Do
                    If Not VISARead(Instr, 2, MSG) Then Return False
                Loop Until MSG <> String.Empty

                'Crude way of rejecting first part of response
                If MSG.Substring(0, 1) = "#" Then
                    ' The second header character gives how many length digits follow.
                    Expect = CUInt(Val(MSG.Substring(1, 1)))
                    If Not VISARead(Instr, CInt(Expect), MSG) Then Return False
                    BytesToRead = CUInt(Val(MSG))
                    Application.DoEvents()
                End If

                ' Copies BytesToRead bytes to Destination without passing them through a string;
                ' BytesToRead is still 0 when the reply did not start with "#".
                Instr.Status = viReadToFile(Instr.InstrumentHandle, Destination, BytesToRead, BytesRead)
                ' The transfer's status decides the result, not the terminator read's.
                Dim TransferStatus As Integer = Instr.Status
                ' Consumes the byte after the block so it is not left in the input for the next
                ' read.
                VISARead(Instr, 1, MSG) 'read terminating char
                ' Three success codes count, since viReadToFile can end on the byte count or on a
                ' termination character.
                If (Not (TransferStatus = VI_SUCCESS_TERM_CHAR)) And (Not (TransferStatus = VI_SUCCESS)) And (Not (TransferStatus = VI_SUCCESS_MAX_CNT)) Then

                    Return False
                Else
                    If Instr.ResourceString.StartsWith("ASRL") Then
                        ' The termination-character end condition comes back here, and on the
                        ' early returns and the exception path in Finally.
                        Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_ASRL_END_IN, VI_ASRL_END_TERMCHAR)
                        If Instr.Status <> VI_SUCCESS Then
                            Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
                        End If
                    End If

                    Return True
                End If

            Else
                MessageBox.Show("No connection open", "VISAReceive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Receive error", "VISAReceive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            If Instr.IsOpen AndAlso Instr.ResourceString.StartsWith("ASRL") Then viSetAttribute(Instr.InstrumentHandle, VI_ATTR_ASRL_END_IN, VI_ASRL_END_TERMCHAR)
        End Try


    End Function
    ''' <summary>
    ''' Sends SYST:ERR? and returns the first queued error entry as the instrument formats it, e.g.
    ''' 0,"No error". A closed connection or a failed write gives an empty string after a message
    ''' box.
    ''' </summary>
    Public Shared Function VISAError(ByRef Instr As InstrumentConnection) As String

        Dim MSG As String = String.Empty

        Try
            If Instr.IsOpen Then
                VISAWrite(Instr, "SYST:ERR?" & vbLf)
                ' VISAWrite catches its own errors, so a failed write shows up here only through
                ' Status.
                If Instr.Status = VI_SUCCESS Then

                    VISARead(Instr, MSG)
                    Return MSG

                Else
                    Throw New AbortException(Instr.Description & " VISA Error" & vbCrLf & VISAStatusText(Instr))
                End If
            Else
                MessageBox.Show("No connection open", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return String.Empty
            End If

        Catch ex As Exception
            MessageBox.Show("Connection error", "VISA Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Turns the SYST:ERR? reply into a pass or an exception: a reply whose first character is "0"
    ''' gives True, anything else, including the empty string VISAError returns on failure, throws
    ''' AbortException with the reply text. Other exceptions are logged and give False.
    ''' </summary>
    Public Shared Function VISAOk(ByRef Instr As InstrumentConnection) As Boolean

        VISAOk = False
        Dim Err As String

        Try
            Err = VISAError(Instr)
            If Err.StartsWith("0") Then
                Return True
            Else
                Throw New AbortException(Instr.Description & " SCPI Error" & vbCrLf & Err)
            End If
        Catch ex As AbortException
            ' Rethrown so SCPI errors reach callers of SCPIWrite and SCPIQuery instead of being
            ' logged by the Catch below.
            Throw ex
        Catch ex As Exception
            ProgramLogging(ex.ToString)
        End Try


    End Function
    Public Shared Sub FlushVISAErrorQueue(ByRef Instr As InstrumentConnection)

        Dim MSG As String = String.Empty

        Try
            If Instr.IsOpen Then
                ' Each SYST:ERR? removes one entry from the queue. The loop has no count limit and
                ' ends on a reply whose error number is 0, such as "0" or "+0", or on no reply.
                Do
                    VISAWrite(Instr, "SYST:ERR?" & vbLf)
                    VISARead(Instr, MSG)
                Loop Until Val(MSG) = 0


            Else
                ' With no connection nothing is sent; only the box is shown.
                MessageBox.Show("No connection open", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Connection error", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Sends QueryCommand unchanged, so it has to carry its own terminator, and returns the reply,
    ''' or an empty string when nothing could be read.
    ''' </summary>
    Public Shared Function VISAQuery(ByRef Instr As InstrumentConnection, ByVal QueryCommand As String) As String

        VISAQuery = String.Empty

        VISAWrite(Instr, QueryCommand)
        VISARead(Instr, VISAQuery)

    End Function

    ''' <summary>
    ''' Switches whether VISA asserts END with the last byte of each write; returns False if the
    ''' attribute cannot be set.
    ''' </summary>
    Public Shared Function VISASendEndEn(ByRef Instr As InstrumentConnection, ByVal Enable As Boolean) As Boolean

        If Enable Then
            Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_SEND_END_EN, VI_TRUE)
        Else
            Instr.Status = viSetAttribute(Instr.InstrumentHandle, VI_ATTR_SEND_END_EN, VI_FALSE)
        End If
        Return Instr.Status = VI_SUCCESS

    End Function
    ''' <summary>
    ''' Does nothing when not open; InstrumentHandle keeps its old value after closing.
    ''' </summary>
    Public Shared Sub VISAClose(ByRef Instr As InstrumentConnection)
        If Instr.IsOpen Then
            Instr.Status = viClose(Instr.InstrumentHandle)
            Instr.IsOpen = False
        End If
    End Sub
    '-----------------
    'SCPI
    '-----------------
    Public Shared Function SCPIWrite(ByRef Instr As InstrumentConnection, ByVal Message As String) As Boolean
        ' VISAWrite adds no terminator, so CR LF is appended here; each write is then checked with
        ' a SYST:ERR? round trip, which throws AbortException on an SCPI error.
        VISAWrite(Instr, Message & vbCrLf)
        Return VISAOk(Instr)
    End Function
    Public Shared Function SCPIQuery(ByRef Instr As InstrumentConnection, ByVal Message As String, ByRef Response As String) As Boolean
        SCPIQuery = False
        ' Response is read before the error check, so it is filled even when VISAOk then throws.
        VISAWrite(Instr, Message & vbCrLf)
        VISARead(Instr, Response)
        SCPIQuery = VISAOk(Instr)
    End Function
    Public Shared Sub SCPIWriteNC(ByRef Instr As InstrumentConnection, ByVal Message As String)
        ' No error-queue check, so an SCPI error stays queued until the next VISAOk or
        ' FlushVISAErrorQueue.
        VISAWrite(Instr, Message & vbCrLf)
    End Sub
    Public Shared Function SCPIQueryNC(ByRef Instr As InstrumentConnection, ByVal Message As String) As String
        Dim Response As String = ""
        ' Returns the reply, or an empty string if nothing was read, without checking the error
        ' queue.
        VISAWrite(Instr, Message & vbCrLf)
        VISARead(Instr, Response)
        Return Response
    End Function
    '------------------
    'FindVisaDevices
    '------------------
    Public Shared Sub findVISASection(ByVal Session As Integer, ByRef Instr As InstrumentConnection, ByVal deviceType As String, ByRef Address() As String, ByRef Ident() As String)
        ' Finds each resource matching deviceType & "?*INSTR", opens it with OpenVISA, asks *IDN?
        ' and closes it again, growing Address and Ident together by one slot per match so the
        ' same index in both refers to the same device. Because OpenVISA runs for each device,
        ' each one opened also has its error queue flushed and its descriptor added to the
        ' resource list.
        Dim findCount As Integer
        Dim findHandle As Integer
        Dim i As Integer
        Dim s As String
        Dim sb As New StringBuilder(255)
        Dim sa() As String
        Dim devString As String

        ' A Nothing array skips this connection type entirely; FindInstrument passes Nothing for
        ' TCPIP, so no TCPIP scan happens there.
        If Address Is Nothing Then Exit Sub
        If Ident Is Nothing Then Exit Sub

        ' Entries from an earlier scan are dropped.
        ReDim Address(-1)
        ReDim Ident(-1)

        Instr.Status = viFindRsrc(Session, deviceType & "?*INSTR", findHandle, findCount, sb)
        ' viFindRsrc puts the first match in sb and the total in findCount; the rest come from
        ' viFindNext below.
        If findCount > 0 Then
            For i = 0 To findCount - 1
                If Instr.Status = VI_SUCCESS Then
                    s = sb.ToString()
                    sa = s.Split(":"c)
                    If sa(0).Contains(deviceType) Then

                        ReDim Preserve Address(Address.Length)
                        ReDim Preserve Ident(Ident.Length)

                        ' GPIB example: "GPIB0::5::INSTR" splits on ":" into GPIB0, "", 5, "",
                        ' INSTR (5 parts) and gives address "5"; "GPIB0::5::3::INSTR" has 7 parts,
                        ' so its secondary address becomes Val("3") + 96 = 99 and the device
                        ' string is "GPIB0::5::99::INSTR".
                        If deviceType.Contains("GPIB") And (sa.Length > 4) Then
                            'only first pase for GPIB when asking for all 
                            Address(Address.Length - 1) = sa(2)
                            If sa.Length > 6 Then
                                devString = sa(0) & "::" & Address(Address.Length - 1) & "::" & (Val(sa(4)) + 96).ToString & "::INSTR"
                            Else
                                devString = sa(0) & "::" & Address(Address.Length - 1) & "::INSTR"
                            End If

                        Else
                            ' Other types keep the full resource string and build the address from
                            ' parts 2 to Length-3; e.g. "USB0::0x1234::0x5678::100001::INSTR"
                            ' gives "0x1234::0x5678::100001", the empty parts restoring the double
                            ' colons, which FindInstrument later wraps as "USB0::…::INSTR".
                            devString = s
                            Address(Address.Length - 1) = sa(2)
                            For t As Integer = 3 To sa.Length - 3
                                Address(Address.Length - 1) &= ":" & sa(t)
                            Next

                        End If

                        OpenVISA(Instr, devString)

                        If Instr.Status = VI_SUCCESS Then
                            ' This reply, not the IDString OpenVISA stored, fills the Ident slot;
                            ' the slot stays Nothing when the open failed.
                            VISAWrite(Instr, "*IDN?")
                            ' A 500 ms pause for resources of more than four parts, which covers
                            ' the GPIB, USB and TCPIP forms above.
                            If sa.Length > 4 Then Delay(500)
                            VISARead(Instr, Ident(Ident.Length - 1))
                        End If
                        VISAClose(Instr)

                    End If
                End If
                ' viFindNext is called only while matches remain, each time with a fresh builder.
                If i < findCount - 1 Then
                    sb = New StringBuilder(255)
                    Instr.Status = viFindNext(findHandle, sb)
                End If
            Next
        End If


    End Sub
    ''' <summary>
    ''' Opens one resource-manager session and scans GPIB, TCPIP and USB in that order while a
    ''' "Scanning" box covers part of the main form. True means the scan ran, not that anything was
    ''' found; the box is hidden on every path.
    ''' </summary>
    Public Shared Function FindVISADevices(ByRef Instr As InstrumentConnection, ByRef Address() As String, ByRef TCPIPAddress() As String, _
                                            ByRef USBAddress() As String, ByRef Ident() As String, ByRef TCPIPIdent() As String, ByRef USBIdent() As String) As Boolean

        Dim session As Integer

        Try
            AnnouncementBox.InfoText = "Scanning for Devices ...."
            AnnouncementBox.TopLevel = False
            AnnouncementBox.Parent = My.Forms.Main
            AnnouncementBox.Show()
            AnnouncementBox.BringToFront()

            Application.DoEvents()


            Instr.Status = viOpenDefaultRM(session)
            If Instr.Status = VI_SUCCESS Then

                findVISASection(session, Instr, "GPIB", Address, Ident)

                findVISASection(session, Instr, "TCPIP", TCPIPAddress, TCPIPIdent)
                findVISASection(session, Instr, "USB", USBAddress, USBIdent)

            Else
                AnnouncementBox.Hide()
                Return False
            End If
            Instr.Status = viClose(session)
            AnnouncementBox.Hide()
            Return True
        Catch ex As Exception
            AnnouncementBox.Hide()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Scans for GPIB and USB devices, drops each one whose identity contains none of the strings
    ''' in InstrumentDesc, and lets the user choose in the InstConn dialog. It only fills
    ''' Instr.ResourceString and IDString and does not open the connection; when the scan fails or
    ''' the dialog is cancelled, ResourceString stays "Not found".
    ''' </summary>
    Public Shared Sub FindInstrument(ByVal Instr As InstrumentConnection, ByVal InstrumentDesc() As String)

        Dim GPIBAddresses() As String = New String() {}
        Dim GPIBIdentStrings() As String = New String() {}
        Dim TCPIPAddresses() As String = New String() {}
        Dim TCPIPIdentStrings() As String = New String() {}
        Dim USBAddresses() As String = New String() {}
        Dim USBIdentStrings() As String = New String() {}
        Dim i, j As Integer
        Dim Found As Boolean
        Dim KeptGPIBAddresses() As String = New String() {}
        Dim KeptGPIBIdentStrings() As String = New String() {}
        Dim KeptUSBAddresses() As String = New String() {}
        Dim KeptUSBIdentStrings() As String = New String() {}
        Dim CI As New InstConn
        Instr.ResourceString = "Not found"

        ' Passing Nothing for both TCPIP arrays makes findVISASection skip TCPIP, so the TCPIP
        ' lists given to the dialog stay empty.
        If (FindVISADevices(Instr, GPIBAddresses, Nothing, USBAddresses, GPIBIdentStrings, Nothing, USBIdentStrings)) Then
            ' Removes non-matching entries in place: k advances only when an entry is kept, since
            ' removal shifts the next entry into slot k. E.g. identities {"A,NGM202", "B,DMM",
            ' "A,NGL201"} with InstrumentDesc {"NGM", "NGL"}: k=0 is kept, the entry at k=1 is
            ' removed leaving two, k=1 is kept, and k=2 ends the loop. Removing the last remaining
            ' entry leaves empty arrays and also ends it.
            If (GPIBAddresses.Length > 0) And (GPIBIdentStrings.Length = GPIBAddresses.Length) Then
                'this is for finding all the instr having the same ident names
                Dim k As Integer = 0
                Do
                    Found = False
                    For j = 0 To InstrumentDesc.Length - 1
                        If GPIBIdentStrings(k).Contains(InstrumentDesc(j)) Then Found = True
                    Next
                    If Not Found Then
                        ' Copies everything except slot k into arrays one shorter; from a single
                        ' entry, ReDim to -1 gives empty arrays.
                        ReDim KeptGPIBAddresses((GPIBAddresses.Length - 2))
                        ReDim KeptGPIBIdentStrings((GPIBIdentStrings.Length - 2))
                        If k > 0 Then
                            For i = 0 To k - 1
                                KeptGPIBAddresses(i) = GPIBAddresses(i)
                                KeptGPIBIdentStrings(i) = GPIBIdentStrings(i)
                            Next
                        End If
                        If k < GPIBAddresses.Length - 1 Then
                            For i = k To GPIBAddresses.Length - 2
                                KeptGPIBAddresses(i) = GPIBAddresses(i + 1)
                                KeptGPIBIdentStrings(i) = GPIBIdentStrings(i + 1)
                            Next
                        End If
                        GPIBAddresses = KeptGPIBAddresses
                        GPIBIdentStrings = KeptGPIBIdentStrings
                    Else
                        k = k + 1
                    End If
                Loop Until k >= GPIBAddresses.Length
            End If

            ' Same filter for the USB list.
            If (USBAddresses.Length > 0) And (USBIdentStrings.Length = USBAddresses.Length) Then
                'this is for finding all the instr having the same ident names
                Dim k As Integer = 0
                Do
                    Found = False
                    For j = 0 To InstrumentDesc.Length - 1
                        If USBIdentStrings(k).Contains(InstrumentDesc(j)) Then Found = True
                    Next
                    If Not Found Then
                        ReDim KeptUSBAddresses((USBAddresses.Length - 2))
                        ReDim KeptUSBIdentStrings((USBIdentStrings.Length - 2))
                        If k > 0 Then
                            For i = 0 To k - 1
                                KeptUSBAddresses(i) = USBAddresses(i)
                                KeptUSBIdentStrings(i) = USBIdentStrings(i)
                            Next
                        End If
                        If k < USBAddresses.Length - 1 Then
                            For i = k To USBAddresses.Length - 2
                                KeptUSBAddresses(i) = USBAddresses(i + 1)
                                KeptUSBIdentStrings(i) = USBIdentStrings(i + 1)
                            Next
                        End If
                        USBAddresses = KeptUSBAddresses
                        USBIdentStrings = KeptUSBIdentStrings
                    Else
                        k = k + 1
                    End If
                Loop Until k >= USBAddresses.Length
            End If

            CI.InstrumentDesc = InstrumentDesc
            CI.GPIBAddresses = GPIBAddresses
            CI.GPIBIdentStrings = GPIBIdentStrings
            CI.TCPIPAddresses = TCPIPAddresses
            CI.TCPIPIdentStrings = TCPIPIdentStrings
            CI.USBAddresses = USBAddresses
            CI.USBIdentStrings = USBIdentStrings
            CI.Found = False

            ' Found was just set False, so a list is preselected exactly when it has one entry.
            If Not (CI.Found) And (GPIBAddresses.Length = 1) Then CI.SelectedGPIBIndex = 0
            If Not (CI.Found) And (TCPIPAddresses.Length = 1) Then CI.SelectedTCPIPIndex = 0
            If Not (CI.Found) And (USBAddresses.Length = 1) Then CI.SelectedUSBIndex = 0


            If CI.ShowDialog = DialogResult.OK Then
                VISAClose(Instr)
                ' Only the list matching the dialog's connection type is used; GPIB and USB
                ' addresses are wrapped as "GPIB0::…::INSTR" and "USB0::…::INSTR", while TCPIP
                ' takes the dialog's address as given.
                If (Not (GPIBAddresses Is Nothing)) And (CI.SelectedGPIBIndex <> -1) And (CI.ConnectionType = "GPIB") Then
                    Instr.ResourceString = "GPIB0::" & GPIBAddresses(CI.SelectedGPIBIndex) & "::INSTR"
                    Instr.IDString = GPIBIdentStrings(CI.SelectedGPIBIndex)
                End If
                If (Not (TCPIPAddresses Is Nothing)) And (CI.SelectedTCPIPIndex <> -1) And (CI.ConnectionType = "TCPIP") Then
                    Instr.ResourceString = CI.SelectedTCPIPAddress
                    Instr.IDString = TCPIPIdentStrings(CI.SelectedTCPIPIndex)
                End If
                If (Not (USBAddresses Is Nothing)) And (CI.SelectedUSBIndex <> -1) And (CI.ConnectionType = "USB") Then
                    Instr.ResourceString = "USB0::" & CI.SelectedUSBAddress & "::INSTR"
                    Instr.IDString = USBIdentStrings(CI.SelectedUSBIndex)
                End If
            End If
        Else
            MessageBox.Show("No NGM devices found.", "NGM Remote Connection", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        CI = Nothing

    End Sub
    '-----------------
    Public Shared Function VisaStatus(ByVal NGM As InstrumentConnection) As String
        ' Asks the VISA library for the description of the status last stored in NGM, through a
        ' 256-character buffer.
        Dim sb As New StringBuilder(256)

        viStatusDesc(NGM.InstrumentHandle, NGM.Status, sb)

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Setting a path starts logging; ProgramLogging appends to this file.
    ''' </summary>
    Public Shared Property LogFileName() As String
        Get
            Return _LogFileName
        End Get
        Set(ByVal value As String)
            _LogFileName = value
        End Set
    End Property

    Public Shared Property ProgramFolder() As String
        Get
            Return _ProgramFolder
        End Get
        Set(ByVal value As String)
            _ProgramFolder = value
        End Set
    End Property

    Public Shared Property DataFolder() As String
        Get
            Return _DataFolder
        End Get
        Set(ByVal value As String)
            _DataFolder = value
        End Set
    End Property

    Public Shared ReadOnly Property Version As String
        Get
            Return _Version
        End Get
    End Property

    Public Shared Function ReadScript(ByVal PathName As String, ByRef ReadLines() As String) As Boolean
        'Reads file and strips out comments.

        ReadScript = False
        Dim ReadLine As String
        Try
            ReDim ReadLines(-1)
            FileOpen(9, PathName, OpenMode.Input)
            Do Until EOF(9)
                ReadLine = LineInput(9)
                ' Only empty lines and lines whose very first character is "#" are dropped; an
                ' indented "#" line or a line of spaces is kept.
                If (ReadLine.Length > 0) AndAlso (Not (ReadLine.StartsWith("#"))) Then
                    ReDim Preserve ReadLines(ReadLines.Length)
                    ReadLines(ReadLines.Length - 1) = ReadLine
                End If
            Loop
            FileClose(9)
            ' True only when at least one line survived, so a file holding only comments gives
            ' False.
            ReadScript = ReadLines.Length > 0
            Exit Function

        Catch ex As Exception

            ' FileClose with no argument closes every file opened through FileOpen, not only
            ' number 9.
            FileClose()
            ProgramLogging(ex.ToString)
        End Try

    End Function

End Class
