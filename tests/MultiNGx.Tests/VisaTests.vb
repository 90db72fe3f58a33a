''' <summary>
''' M_NG_Global's VISA reads and what InstrumentConnection makes of an instrument's replies.
''' </summary>
Public Class VisaTests

    <Fact>
    Sub ReadJoinsALongReplyAndTheStatusDecidesTheResult()
        Ui.Run(Sub()
                   ' Range(100, 300) gives K100 through K399, so the reply is 300 four-character
                   ' options plus 299 commas, 1499 characters in all, which VISARead must return
                   ' whole.
                   Dim Expected = String.Join(",", Enumerable.Range(100, 300).Select(Function(i) "K" & i))
                   Dim Connection As New InstrumentConnection("long")
                   Dim Reply As String = Nothing
                   ' OpenVISA already reads the options as it opens, so InstalledOptions holds the
                   ' whole long reply before any explicit query is sent.
                   Assert.True(OpenVISA(Connection, LongOptions))
                   Assert.Equal(Expected, Connection.InstalledOptions)
                   VISAWrite(Connection, "*OPT?")
                   Assert.True(VISARead(Connection, Reply))
                   Assert.Equal(Expected, Reply)
                   ' No query is pending now, so the read fails and leaves Reply empty rather than
                   ' Nothing or the previous reply.
                   Assert.False(VISARead(Connection, Reply))
                   Assert.Equal("", Reply)
                   VISAClose(Connection)
               End Sub)
    End Sub

    <Fact>
    Sub ByteReadTakesTheCountAndReceiveGivesTheTransferStatus()
        Ui.Run(Sub()
                   Dim Connection As New InstrumentConnection("bytes")
                   Dim Buffer() As Byte = Nothing
                   Assert.True(OpenVISA(Connection, NGM1))
                   VISAWrite(Connection, "VOLT?")
                   ' Exactly four bytes are asked for, which takes the value just as the
                   ' instrument gives it after the reset that Ui.Run sends first.
                   Assert.True(VISAByteRead(Connection, 4, Buffer))
                   Assert.Equal("5.00", Text.Encoding.ASCII.GetString(Buffer))

                   ' A kept text setting answers with the definite-length block "#15hello".
                   Dim Folder = IO.Directory.CreateDirectory(Ui.DataPath()).FullName
                   VISAWrite(Connection, "DIO:FAUL:SOUR #15hello")
                   VISAWrite(Connection, "DIO:FAUL:SOUR?")
                   ' VISAReceive writes only the payload of the definite-length block to the file,
                   ' without its "#15" header.
                   Assert.True(VISAReceive(Connection, IO.Path.Combine(Folder, "received.bin")))
                   Assert.Equal("hello", IO.File.ReadAllText(IO.Path.Combine(Folder, "received.bin")))
                   VISAWrite(Connection, "DIO:FAUL:SOUR?")
                   ' The folder "missing" is never created, so the file can't be written and
                   ' VISAReceive reports failure.
                   Assert.False(VISAReceive(Connection, IO.Path.Combine(Folder, "missing", "received.bin")))
                   VISAClose(Connection)
               End Sub)
    End Sub

    <Fact>
    Sub ConnectionReadsChannelsOptionsTypeAndSerialFromTheReplies()
        Ui.Run(Sub()
                   Dim TwoChannel As New InstrumentConnection("NGM"), OneChannel As New InstrumentConnection("NGL")
                   Assert.True(OpenVISA(TwoChannel, NGM1))
                   Assert.True(OpenVISA(OneChannel, NGL))
                   Assert.True(TwoChannel.Has2Channels())
                   Assert.False(OneChannel.Has2Channels())
                   Assert.True(TwoChannel.HasOptionInstalled("K103"))
                   Assert.False(TwoChannel.HasOptionInstalled("K104"))
                   Assert.False(OneChannel.HasOptionInstalled("K103"))
                   Assert.Equal("NGM202", TwoChannel.InstrumentType)
                   Assert.Equal("200003", OneChannel.Serial)
                   VISAClose(TwoChannel)
                   VISAClose(OneChannel)

                   ' The option "K0" makes HasOptionInstalled true for any option asked about.
                   Dim AllOptions As New InstrumentConnection With {.InstalledOptions = "K0"}
                   Assert.True(AllOptions.HasOptionInstalled("K103"))
                   ' A connection that has read no replies has neither options nor a channel
                   ' count, so both checks are false.
                   Dim Unread As New InstrumentConnection
                   Assert.False(Unread.HasOptionInstalled("K103"))
                   Assert.False(Unread.Has2Channels())
               End Sub)
    End Sub

End Class
