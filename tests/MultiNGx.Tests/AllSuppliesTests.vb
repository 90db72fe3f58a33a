Imports System.IO

''' <summary>
''' The Setup and Measurement menu items that act on every connected supply.
''' </summary>
Public Class AllSuppliesTests

    ''' <summary>
    ''' Each call writes the lines to a new file with a unique name in the data folder and returns
    ''' its path, ready for Ui.ExpectFile.
    ''' </summary>
    Private Function Script(ParamArray Lines() As String) As String
        Dim Name = Path.Combine(Ui.DataPath(), Guid.NewGuid().ToString("N") & ".scpi")
        File.WriteAllLines(Name, Lines)
        Return Name
    End Function

    <Fact>
    Sub ConnectAllAvailableConnectsTheCellsWithAResource()
        Ui.Run(Sub()
                   ' The instruments are changed before the window starts, so matching values in
                   ' the displays prove that connecting reads the set values back from each
                   ' instrument.
                   Ask(NGM1, "INST:NSEL 2", "VOLT 6.5", "CURR 0.75")
                   Ask(SerialNGL, "VOLT 6.25")
                   ' The second of the four cells has an empty resource and must stay unconnected,
                   ' while the others connect with two or one channels.
                   Dim Window = Ui.StartMain(Grid(1, 4, {NGM1, "", NGL, SerialNGL}))
                   Window.ConnectAllAvailableNGxToolStripMenuItem.PerformClick()
                   Dim Supplies = Ui.Cells(Window)
                   Assert.True(Supplies(0).IsConnected)
                   Assert.False(Supplies(1).IsConnected)
                   Assert.True(Supplies(2).IsConnected)
                   Assert.Equal(2, Supplies(0).ChannelCount)
                   Assert.Equal(1, Supplies(2).ChannelCount)
                   Assert.Equal(6.5, Supplies(0).ChannelDisplay(1).SVolt)
                   Assert.Equal(0.75, Supplies(0).ChannelDisplay(1).SAmp)
                   ' Channel 1 of NGM1 was not touched and shows the instrument's own 5 V.
                   Assert.Equal(5.0, Supplies(0).ChannelDisplay(0).SVolt)
                   Assert.True(Supplies(3).IsConnected)
                   Assert.Equal(6.25, Supplies(3).ChannelDisplay(0).SVolt)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub SetVoltageAndCurrentOnAllReachEveryChannel()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGL}))
                   ' The dialog's answer is queued before the menu click opens it.
                   Ui.Expect(Of NumericEntry)(Sub(d) d.ValueNumericUpDown.Value = 4.2D, DialogResult.OK)
                   Window.SetVoltageOnAllNGxToolStripMenuItem.PerformClick()
                   Ui.Expect(Of NumericEntry)(Sub(d)
                                                  ' With milli units, 250 means 250 mA, read back as
                                                  ' "0.2500" A.
                                                  d.MilliUnitButton.PerformClick()
                                                  d.ValueNumericUpDown.Value = 250D
                                              End Sub, DialogResult.OK)
                   Window.SetCurrentOnAllNGxToolStripMenuItem.PerformClick()
                   ' Both channels of the two-channel supply and the single channel of NGL get the
                   ' voltage.
                   Assert.Equal(4.2, SetVoltage(NGM1, 1))
                   Assert.Equal(4.2, SetVoltage(NGM1, 2))
                   Assert.Equal(4.2, SetVoltage(NGL, 1))
                   Assert.Equal("0.2500", Ask(NGM1, "INST:NSEL 2", "CURR?"))
                   Assert.Equal("0.2500", Ask(NGL, "CURR?"))
                   Assert.Equal(0.25, Ui.Cell(Window, 1).ChannelDisplay(0).SAmp)
               End Sub)
    End Sub

    <Fact>
    Sub SendScriptToAllSkipsCommentsAndReadsTheDisplaysBack()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGL}))
                   ' "#VOLT 9" must not be sent: if it were, the voltage would read 9 instead of
                   ' 2.5. Comment lines and the blank line are skipped, and the displays read back
                   ' 2.5 V and 0.3 A afterwards.
                   Ui.ExpectFile(Script("# set up channel 1", "", "INST OUT1", "VOLT 2.5", "#VOLT 9", "CURR 0.3"))
                   Window.SendSCPIScriptToAllNGxToolStripMenuItem.PerformClick()
                   Assert.Equal(2.5, SetVoltage(NGM1, 1))
                   Assert.Equal(2.5, SetVoltage(NGL, 1))
                   Assert.Equal(2.5, Ui.Cell(Window, 0).ChannelDisplay(0).SVolt)
                   Assert.Equal(0.3, Ui.Cell(Window, 1).ChannelDisplay(0).SAmp)
                   Assert.Empty(Ui.Messages)

                   ' A script that is nothing but comments and blank lines ends in the message
                   ' "Invalid or empty script."
                   Ui.ExpectFile(Script("# nothing but comments", ""))
                   Window.SendSCPIScriptToAllNGxToolStripMenuItem.PerformClick()
                   Assert.Contains("Invalid or empty script.", Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub OutputsOnAndOffWithAndWithoutSynchronization()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGM2}))
                   Window.ConnectAllAvailableNGxToolStripMenuItem.PerformClick()
                   ' Without synchronization, On and Off switch the general output of every
                   ' supply.
                   Window.OutputsOnToolStripMenuItem.PerformClick()
                   Assert.Equal({"1", "1"}, {Ask(NGM1, "OUTP:GEN?"), Ask(NGM2, "OUTP:GEN?")})
                   Window.OutputsOffToolStripMenuItem.PerformClick()
                   Assert.Equal({"0", "0"}, {Ask(NGM1, "OUTP:GEN?"), Ask(NGM2, "OUTP:GEN?")})

                   ' With Master/Slave checked, On switches only the first supply's general
                   ' output, and the first cell still shows its output as on; Off then switches
                   ' both off.
                   Window.OutputsMasterSlaveToolStripMenuItem.PerformClick()
                   Window.OutputsOnToolStripMenuItem.PerformClick()
                   Assert.Equal({"1", "0"}, {Ask(NGM1, "OUTP:GEN?"), Ask(NGM2, "OUTP:GEN?")})
                   Assert.True(Ui.Cell(Window, 0).OutputOn)
                   Window.OutputsOffToolStripMenuItem.PerformClick()
                   Assert.Equal({"0", "0"}, {Ask(NGM1, "OUTP:GEN?"), Ask(NGM2, "OUTP:GEN?")})
               End Sub)
    End Sub

    <Fact>
    Sub PrepareDigitalIOSyncNeedsK103OnEveryConnectedSupply()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGL}))
                   ' NGL has no K103, so exactly one message names its model and serial number,
                   ' and NGM1's digital output stays 0: nothing is prepared unless every supply
                   ' has the option.
                   Window.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.PerformClick()
                   Assert.Contains("Option K103 missing on NGL201 SN 200003", Ui.Messages.Single())
                   Assert.Equal("0", Ask(NGM1, "DIO:OUTP? 1"))
                   Ui.CloseMain()
                   Ui.Messages.Clear()

                   ' With two NGMs, the first sets digital output 1, the second sets digital
                   ' output 2, and the second's channel 2 gets its trigger behaviour set to ON.
                   Window = Ui.StartMain(Grid(1, 2, {NGM1, NGM2}))
                   Window.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.PerformClick()
                   Assert.Empty(Ui.Messages)
                   Assert.Equal({"1", "1"}, {Ask(NGM1, "DIO:OUTP? 1"), Ask(NGM2, "DIO:OUTP? 2")})
                   Assert.Equal("ON", Ask(NGM2, "INST OUT2", "OUTP:TRIG:BEH?"))
               End Sub)
    End Sub

    <Fact>
    Sub StartAndStopUpdateShowMeasuredValuesAndModes()
        Ui.Run(Sub()
                   ' Both NGM1 channels are selected under an enabled general output, and the
                   ' serial NGL is reset with its output on, so polling has live values to show.
                   Ask(NGM1, "OUTP:GEN ON", "INST OUT1", "OUTP:SEL ON", "INST OUT2", "OUTP:SEL ON")
                   Ask(SerialNGL, "*RST", "OUTP ON")
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, SerialNGL}))
                   Window.StartUpdateToolStripMenuItem.PerformClick()
                   ' Pumping messages for 600 ms lets the display timer run its polls.
                   Ui.Pump(600)
                   Dim Ch1 = Ui.Cell(Window, 0).ChannelDisplay(0), Ch2 = Ui.Cell(Window, 0).ChannelDisplay(1)
                   Assert.Equal(5.0, Ui.Cell(Window, 1).ChannelDisplay(0).MVolt)
                   Assert.Equal("CV", Ui.Cell(Window, 1).ChannelDisplay(0).ModeLabel.Text)
                   Assert.Equal(5.0, Ch1.MVolt)
                   Assert.Equal(0.5, Ch1.MAmp)
                   Assert.Equal("CV", Ch1.ModeLabel.Text)
                   Assert.Equal(4.0, Ch2.MVolt)
                   Assert.Equal("CC", Ch2.ModeLabel.Text)

                   ' After Stop Update the instrument changes no longer reach the display, so
                   ' channel 1 still shows 5.0 V.
                   Window.StopUpdateToolStripMenuItem.PerformClick()
                   Ask(NGM1, "INST OUT1", "VOLT 3", "INST OUT2", "OUTP:SEL OFF")
                   Ui.Pump(400)
                   Assert.Equal(5.0, Ch1.MVolt)

                   ' Keys S and B start and stop the polling of a running update, wherever the
                   ' focus is in the window.
                   Window.DisplayTimer.Start()
                   ' Key B stops polling, so the 3 V set earlier is still not shown; key S
                   ' restarts it and 3.0 V appears.
                   Type(Ui.Cell(Window, 0).OutputButton, "B"c)
                   Ui.Pump(400)
                   Assert.Equal(5.0, Ch1.MVolt)
                   Type(Ui.Cell(Window, 0).OutputButton, "S"c)
                   Ui.Pump(400)
                   Assert.Equal(3.0, Ch1.MVolt)
                   ' A channel whose output is off answers NAN and shows Off.
                   Assert.Equal("Off", Ch2.ModeLabel.Text)

                   ' Monitor Output State polls the general output too; unchecked, the button keeps its colour.
                   Ask(NGM1, "OUTP:GEN OFF")
                   ' While the output state is monitored, a general output switched off on the
                   ' instrument turns the button light gray. Unchecking the item stops this, so
                   ' switching the output back on leaves the button gray.
                   Ui.Pump(400)
                   Assert.Equal(Color.LightGray, Ui.Cell(Window, 0).OutputButton.BackColor)
                   Window.MonitorOutputStateToolStripMenuItem.PerformClick()
                   Ask(NGM1, "OUTP:GEN ON")
                   Ui.Pump(400)
                   Assert.Equal(Color.LightGray, Ui.Cell(Window, 0).OutputButton.BackColor)
               End Sub)
    End Sub

End Class
