Imports System.IO

''' <summary>
''' A grid cell's tabs, context menu and channel displays.
''' </summary>
Public Class CellTests

    <Fact>
    Sub FindOffersOnlyPowerSuppliesThenIdentAndConnect()
        Ui.Run(Sub()
                   ' One empty cell, so every field comes from the clicks below.
                   Dim Window = Ui.StartMain(Grid(1, 1, {}))
                   Window.ShowRemoteConfigurationToolStripMenuItem.PerformClick()
                   Dim Cell = Ui.Cell(Window, 0)
                   ' The IP button fills in a TCPIP descriptor with a placeholder address for the
                   ' user to edit.
                   Cell.IPButton.PerformClick()
                   Assert.Equal("TCPIP0::aaa.bbb.ccc.ddd::inst0::INSTR", Cell.ResourceString)

                   ' The search lists three USB supplies and leaves out the DMM100, which is not a
                   ' power supply. Choosing the entry with serial 200002 gives NGM2's descriptor
                   ' and its identification string.
                   Ui.Expect(Of InstConn)(Sub(d)
                                              Dim Usb = d.ComboBox3.Items.Cast(Of String)().ToList()
                                              Assert.Equal(3, Usb.Count)
                                              Assert.DoesNotContain(Usb, Function(i) i.Contains("DMM100"))
                                              Assert.Equal(2, d.ComboBox1.Items.Count)
                                              d.ComboBox3.SelectedIndex = Usb.FindIndex(Function(i) i.Contains("200002"))
                                          End Sub, DialogResult.OK)
                   Cell.FindNGMButton.PerformClick()
                   Assert.Equal(NGM2, Cell.ResourceString)
                   Assert.Equal("Simulated,NGM202,1234.5678k02/200002,1.0", Cell.NGMIdentTextBox.Text)
                   ' The window holds exactly one Announcement, and it still carries the scan
                   ' text.
                   Assert.Equal("Scanning for Devices ....", Window.Controls.OfType(Of Announcement)().Single().InfoText)

                   ' A descriptor typed in directly can be queried and connected; a successful
                   ' connection also adds it to the cell's resource collection.
                   Cell.ResourceString = NGL
                   Cell.IDNQueryButton.PerformClick()
                   Assert.Equal("Simulated,NGL201,1234.5679k02/200003,1.0", Cell.NGMIdentTextBox.Text)
                   Cell.ConnectButton.PerformClick()
                   Assert.True(Cell.IsConnected)
                   Assert.Equal(1, Cell.ChannelCount)
                   Assert.Contains(NGL, Cell.ResourceCollection)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub OutputTabTogglesTheOutputAndEachChannelSelect()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 1, {NGM1}))
                   Window.ShowOutputControlToolStripMenuItem.PerformClick()
                   Dim Cell = Ui.Cell(Window, 0)
                   ' Each click toggles the general output, and the button is cornflower blue
                   ' while the output is on.
                   Cell.OutputButton.PerformClick()
                   Assert.Equal("1", Ask(NGM1, "OUTP:GEN?"))
                   Assert.Equal(Color.CornflowerBlue, Cell.OutputButton.BackColor)
                   Cell.OutputButton.PerformClick()
                   Assert.Equal("0", Ask(NGM1, "OUTP:GEN?"))

                   ' A channel button toggles only that channel's select: channel 1 stays off
                   ' while channel 2 goes on. The button is lime when on and light gray when off.
                   Cell.Ch2Button.PerformClick()
                   Assert.Equal("1", Ask(NGM1, "INST OUT2", "OUTP:SEL?"))
                   Assert.Equal("0", Ask(NGM1, "INST OUT1", "OUTP:SEL?"))
                   Assert.Equal(Color.Lime, Cell.Ch2Button.BackColor)
                   Cell.Ch2Button.PerformClick()
                   Assert.Equal("0", Ask(NGM1, "INST OUT2", "OUTP:SEL?"))
                   Assert.Equal(Color.LightGray, Cell.Ch2Button.BackColor)
                   Cell.Ch1Button.PerformClick()
                   Assert.Equal("1", Ask(NGM1, "INST OUT1", "OUTP:SEL?"))
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub ControlTabAndContextMenu()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, SerialNGL}))
                   Window.ConnectAllAvailableNGxToolStripMenuItem.PerformClick()
                   Window.ShowToolStripMenuItem.PerformClick()
                   Dim Cell = Ui.Cell(Window, 0)
                   ' Commands go one per click, so "INST OUT1" selects channel 1 before "VOLT 1.5"
                   ' sets it.
                   Cell.NGMCommandTextBox.Text = "INST OUT1"
                   Cell.NGMSndCommandButton.PerformClick()
                   Cell.NGMCommandTextBox.Text = "VOLT 1.5"
                   Cell.NGMSndCommandButton.PerformClick()
                   Cell.NGMCommandTextBox.Text = "VOLT?"
                   Cell.NGMSndQueryButton.PerformClick()
                   Assert.Equal("1.5000", Cell.NGMResponseTextBox.Text)
                   ' "VOLTS 2" is not a valid header. The first error query returns -113, and the
                   ' second finds the queue empty and returns a reply starting with "0,".
                   Cell.NGMCommandTextBox.Text = "VOLTS 2"
                   Cell.NGMSndCommandButton.PerformClick()
                   Cell.NGMQueryErrorButton.PerformClick()
                   Assert.Equal("-113,""Undefined header""", Cell.NGMResponseTextBox.Text)
                   Cell.NGMQueryErrorButton.PerformClick()
                   Assert.StartsWith("0,", Cell.NGMResponseTextBox.Text)
                   ' The serial NGL handles the same command and query, which it can do only
                   ' because every message ends with a line feed.
                   Dim Serial1 = Ui.Cell(Window, 1)
                   Serial1.NGMCommandTextBox.Text = "VOLT 2.5"
                   Serial1.NGMSndCommandButton.PerformClick()
                   Serial1.NGMCommandTextBox.Text = "VOLT?"
                   Serial1.NGMSndQueryButton.PerformClick()
                   Assert.Equal("2.5000", Serial1.NGMResponseTextBox.Text)

                   ' The cell's script button sends the file to this cell alone, and the channel
                   ' display then shows the set voltage read back.
                   Dim Script = Path.Combine(Ui.DataPath(), "cell.scpi")
                   File.WriteAllLines(Script, {"INST OUT1", "VOLT 2.25"})
                   Ui.ExpectFile(Script)
                   Cell.NGMScriptButton.PerformClick()
                   Assert.Equal(2.25, SetVoltage(NGM1, 1))
                   Assert.Equal(2.25, Cell.ChannelDisplay(0).SVolt)

                   ' Show Channels and Configure toggle between the channel displays and the tab
                   ' control; only one is visible at a time.
                   Cell.ShowChannelsToolStripMenuItem.PerformClick()
                   Assert.True(Cell.ChannelDisplay(1).Visible)
                   Assert.False(Cell.ConfigTabControl.Visible)
                   Cell.ConfigureToolStripMenuItem.PerformClick()
                   Assert.True(Cell.ConfigTabControl.Visible)
                   Assert.False(Cell.ChannelDisplay(1).Visible)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub ClickOnASetValueEntersItForThatChannel()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 1, {NGM1}))
                   Window.ShowChannelsToolStripMenuItem.PerformClick()
                   Dim Ch2 = Ui.Cell(Window, 0).ChannelDisplay(1)
                   ' The dialog's caption names channel 2, and the dialog starts at that channel's
                   ' current set voltage of 5 V. The new 3.3 V reaches channel 2 only.
                   Ui.Expect(Of NumericEntry)(Sub(d)
                                                  Assert.EndsWith("Ch2", d.CaptionTextBox.Text)
                                                  Assert.Equal(5D, d.ValueNumericUpDown.Value)
                                                  d.ValueNumericUpDown.Value = 3.3D
                                              End Sub, DialogResult.OK)
                   Click(Ch2.SVoltLabel)
                   Assert.Equal(3.3, SetVoltage(NGM1, 2))
                   Assert.Equal(5.0, SetVoltage(NGM1, 1))
                   Assert.Equal("Set 3.300 V", Ch2.SVoltLabel.Text)

                   ' On Cancel the 9 V is dropped: both the display and the instrument keep 3.3 V.
                   Ui.Expect(Of NumericEntry)(Sub(d) d.ValueNumericUpDown.Value = 9D, DialogResult.Cancel)
                   Click(Ch2.SVoltLabel)
                   Assert.Equal(3.3, Ch2.SVolt)
                   Assert.Equal(3.3, SetVoltage(NGM1, 2))

                   Ui.Expect(Of NumericEntry)(Sub(d) d.ValueNumericUpDown.Value = 0.6D, DialogResult.OK)
                   Click(Ch2.SAmpLabel)
                   Assert.Equal("0.6000", Ask(NGM1, "INST OUT2", "CURR?"))

                   ' The channel's context menu asks the cell to show its configuration tabs.
                   Ch2.ConfigureToolStripMenuItem.PerformClick()
                   Assert.True(Ui.Cell(Window, 0).ConfigTabControl.Visible)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub MeasuredVoltageShowsCVWithinATenthPercentCCBelowAndOffForNAN()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 1, {NGM1}))
                   Window.ShowChannelsToolStripMenuItem.PerformClick()
                   Dim Cell = Ui.Cell(Window, 0), Ch1 = Cell.ChannelDisplay(0)
                   ' With the current limit at 0.4996 A the measured voltage is 4.996 V, 0.08 %
                   ' under the 5 V set value, inside a tenth of a percent, so the mode is CV.
                   Ask(NGM1, "OUTP:GEN ON", "INST OUT1", "OUTP:SEL ON", "CURR 0.4996")
                   ' The query is sent first and its reply read afterwards; ReadVoltage relies on
                   ' that order.
                   Cell.QueryVoltage(0)
                   Cell.ReadVoltage(0)
                   Assert.Equal(4.996, Ch1.MVolt)
                   Assert.Equal("CV", Ch1.ModeLabel.Text)
                   ' At 0.499 A the voltage drops to 4.99 V, 0.2 % under the set value, so the
                   ' mode shows CC in orange-red.
                   Ask(NGM1, "INST OUT1", "CURR 0.499")
                   Cell.QueryVoltage(0)
                   Cell.ReadVoltage(0)
                   Assert.Equal("CC", Ch1.ModeLabel.Text)
                   Assert.Equal(Color.OrangeRed, Ch1.ModeLabel.ForeColor)
                   ' With the channel switched off the reply is NAN: the label shows Off and the
                   ' measured value keeps the last number, 4.99.
                   Ask(NGM1, "INST OUT1", "OUTP:SEL OFF")
                   Cell.QueryVoltage(0)
                   Cell.ReadVoltage(0)
                   Assert.Equal("Off", Ch1.ModeLabel.Text)
                   Assert.Equal(4.99, Ch1.MVolt)
               End Sub)
    End Sub

    <Fact>
    Sub ScriptStopsAtTheFirstLineTheInstrumentRejects()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 1, {NGM1}))
                   Dim Cell = Ui.Cell(Window, 0)
                   ' "VOLT 30" is out of range, so sending stops there and returns False. "VOLT 2"
                   ' is never sent, the voltage stays at 1, and the -222 error goes to the log in
                   ' the data folder.
                   Assert.False(Cell.SendScript({"INST OUT1", "VOLT 1", "VOLT 30", "VOLT 2"}))
                   Assert.Equal(1.0, SetVoltage(NGM1, 1))
                   Assert.Contains("-222,""Data out of range""", File.ReadAllText(Path.Combine(Ui.DataPath(), "MultiNGx.log")))
                   Assert.True(Cell.SendScript({"INST OUT1", "VOLT 2"}))
                   Assert.Equal(2.0, SetVoltage(NGM1, 1))
               End Sub)
    End Sub

    <Fact>
    Sub PrepareDIOSendsAOneChannelSupplyOnlyItsPart()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGLWithDIO, NGL}))
                   ' A one-channel supply with the option sets only digital output 1 and its
                   ' trigger behaviour. A supply without the option returns False and shows no
                   ' message.
                   Assert.True(Ui.Cell(Window, 0).PrepareDIO())
                   Assert.Equal({"1", "0"}, {Ask(NGLWithDIO, "DIO:OUTP? 1"), Ask(NGLWithDIO, "DIO:OUTP? 2")})
                   Assert.Equal("ON", Ask(NGLWithDIO, "OUTP:TRIG:BEH?"))
                   Assert.False(Ui.Cell(Window, 1).PrepareDIO())
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

End Class
