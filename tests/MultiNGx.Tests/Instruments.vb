''' <summary>
''' The simulated instruments of instruments.txt, and a way to ask them directly through the
''' program's VISA functions.
''' </summary>
Public Module Instruments

    Public Const NGM1 As String = "USB0::0x1234::0x5678::200001::INSTR"
    Public Const NGM2 As String = "USB0::0x1234::0x5678::200002::INSTR"
    Public Const NGL As String = "GPIB0::7::INSTR"
    Public Const LongOptions As String = "USB0::0x1234::0x5678::200005::INSTR"
    Public Const NGLWithDIO As String = "GPIB0::8::INSTR"
    ''' <summary>
    ''' On a serial link, which has no END signal: it takes a message only at its line feed.
    ''' </summary>
    Public Const SerialNGL As String = "ASRL1::INSTR"
    Public ReadOnly All As String() = {NGM1, NGM2, NGL, LongOptions, NGLWithDIO}

    ''' <summary>
    ''' Sends the messages to the instrument in turn and returns the reply to the last query.
    ''' </summary>
    Public Function Ask(Descriptor As String, ParamArray Messages() As String) As String
        Dim Connection As New InstrumentConnection("test")
        Dim Reply As String = ""
        Assert.True(OpenVISA(Connection, Descriptor))
        For Each Message In Messages
            VISAWrite(Connection, Message & vbLf)
            If Message.Contains("?") Then VISARead(Connection, Reply)
        Next
        VISAClose(Connection)
        Return Reply
    End Function

    ''' <summary>
    ''' The set voltage of a channel (from 1) of the instrument, as a number.
    ''' </summary>
    Public Function SetVoltage(Descriptor As String, Channel As Integer) As Double
        Return Val(Ask(Descriptor, "INST:NSEL " & Channel, "VOLT?"))
    End Function

End Module
