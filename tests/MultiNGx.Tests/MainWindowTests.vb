Imports System.IO

''' <summary>
''' Tests of the main window: building the grid from the settings file, the layout dialog, the
''' startup configuration, saving and loading settings, the view items and the working folder.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Sub StartBuildsTheGridOfTheSettingsFile()
        Ui.Run(Sub()
                   ' The cells are stacked top to bottom. Channel numbers run across the cells,
                   ' two per cell, so the second channel of the second cell is number 4.
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGM2}))
                   Dim Supplies = Ui.Cells(Window)
                   Assert.Equal(2, Supplies.Count)
                   Assert.Equal(NGM1, Supplies(0).ResourceString)
                   Assert.Equal(NGM2, Supplies(1).ResourceString)
                   Assert.True(Supplies(1).Top > Supplies(0).Top)
                   Assert.Equal(4, Supplies(1).ChannelDisplay(1).CellNumber)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Sub FirstStartAsksForTheLayoutAndClosingSavesIt()
        Ui.Run(Sub()
                   ' Without a settings file the layout dialog opens first. Closing the window
                   ' writes settings.sup, which starts with the header, then the column count and
                   ' then the row count.
                   Ui.Expect(Of Layout)(Sub(d)
                                            d.ColumnCount = 3
                                            d.RowCount = 1
                                        End Sub, DialogResult.OK)
                   Dim Window = Ui.StartMain()
                   Assert.Equal(3, Ui.Cells(Window).Count)
                   Ui.CloseMain()
                   Dim Saved = File.ReadAllLines(Path.Combine(Ui.DataPath(), "settings.sup"))
                   Assert.Equal({"RS_MultiNGx_SETUP", "3", "1"}, Saved.Take(3).ToArray())
               End Sub)
    End Sub

    <Fact>
    Sub LayoutRebuildsTheGridOnlyWhenTheUserAgrees()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1}))
                   ' Answering Yes rebuilds the grid as 2 by 2, with the second cell to the right
                   ' of the first; answering No to the next change keeps the four cells.
                   Ui.Expect(Of Layout)(Sub(d)
                                            d.ColumnCount = 2
                                            d.RowCount = 2
                                        End Sub, DialogResult.OK)
                   Ui.ExpectMessage(DialogResult.Yes)
                   Window.LayoutToolStripMenuItem.PerformClick()
                   Assert.Equal(4, Ui.Cells(Window).Count)
                   Assert.True(Ui.Cell(Window, 1).Left > Ui.Cell(Window, 0).Left)

                   Ui.Expect(Of Layout)(Sub(d) d.ColumnCount = 3, DialogResult.OK)
                   Ui.ExpectMessage(DialogResult.No)
                   Window.LayoutToolStripMenuItem.PerformClick()
                   Assert.Equal(4, Ui.Cells(Window).Count)
               End Sub)
    End Sub

    <Fact>
    Sub StartupConfigurationKeepsOkLeavesCancelAndActsAtTheNextStart()
        Ui.Run(Sub()
                   Dim Record As String = Nothing
                   ' Launched is the path of a program that writes Record when it runs, so
                   ' WaitForFile(Record) shows that the BMS launch happened.
                   Dim Launched = Ui.RecordingProgram("bms", Record)
                   Dim Window = Ui.StartMain(Grid(1, 1, {NGM1}))
                   Ui.Expect(Of StartupConfig)(Sub(d)
                                                   d.ConnectCheckBox.Checked = True
                                                   d.SetVoltageCheckBox.Checked = True
                                                   d.VoltageNumericUpDown.Value = 4.2D
                                                   d.SetCurrentCheckBox.Checked = True
                                                   d.CurrentNumericUpDown.Value = 0.5D
                                                   d.LoadSetupCheckBox.Checked = True
                                                   d.SetOutputCheckBox.Checked = True
                                                   d.OutputOnRadioButton.Checked = True
                                                   d.StartUpdateCheckBox.Checked = True
                                                   d.LaunchBMSCheckBox.Checked = True
                                                   d.BMSPathTextBox.Text = Launched
                                               End Sub, DialogResult.OK)
                   ' OK stores the startup choices. Cancel drops the changes made afterwards.
                   ' Closing the window applies nothing, so the voltage is still 5 V until the
                   ' next start.
                   Window.StartupConfigurationToolStripMenuItem.PerformClick()
                   Ui.Expect(Of StartupConfig)(Sub(d)
                                                   Assert.True(d.Connect)
                                                   Assert.Equal(4.2, d.Voltage)
                                                   d.VoltageNumericUpDown.Value = 3D
                                                   d.ConnectCheckBox.Checked = False
                                               End Sub, DialogResult.Cancel)
                   Window.StartupConfigurationToolStripMenuItem.PerformClick()
                   Ui.CloseMain()
                   Assert.Equal(5.0, SetVoltage(NGM1, 1))

                   ' At the next start every stored choice takes effect: the connection, 4.2 V on
                   ' both channels, 0.5 A, the general output, the update timer and the launch.
                   Window = Ui.StartMain()
                   Assert.True(Ui.Cell(Window, 0).IsConnected)
                   Assert.Equal(4.2, SetVoltage(NGM1, 1))
                   Assert.Equal(4.2, SetVoltage(NGM1, 2))
                   Assert.Equal("0.5000", Ask(NGM1, "INST:NSEL 2", "CURR?"))
                   Assert.Equal("1", Ask(NGM1, "OUTP:GEN?"))
                   Assert.True(Window.DisplayTimer.Enabled)
                   Assert.True(Ui.WaitForFile(Record))

                   ' Preset all, Load Setup No. and Send script act at the start as well.
                   Ask(NGM1, "INST OUT1", "OUTP:SEL ON", "VOLT 7.5", "*SAV 3", "VOLT 1")
                   Dim Commands = Path.Combine(Ui.DataPath(), "start.scpi")
                   ' The script turns on channel 2's select, which is then on while channel 1's is
                   ' off.
                   File.WriteAllLines(Commands, {"INST OUT2", "OUTP:SEL ON"})
                   Ui.Expect(Of StartupConfig)(Sub(d)
                                                   d.PresetCheckBox.Checked = True
                                                   d.SetupNumericUpDown.Value = 3D
                                                   d.ScriptCheckBox.Checked = True
                                                   d.ScriptFileTextBox.Text = Commands
                                                   d.SetVoltageCheckBox.Checked = False
                                               End Sub, DialogResult.OK)
                   Window.StartupConfigurationToolStripMenuItem.PerformClick()
                   Ui.CloseMain()
                   Window = Ui.StartMain()
                   Assert.Equal(7.5, SetVoltage(NGM1, 1))
                   Assert.Equal(7.5, Ui.Cell(Window, 0).ChannelDisplay(0).SVolt)
                   Assert.Equal({"0", "1"}, {Ask(NGM1, "INST OUT1", "OUTP:SEL?"), Ask(NGM1, "INST OUT2", "OUTP:SEL?")})
               End Sub)
    End Sub

    <Fact>
    Sub SaveSettingsAsThenLoadGivesBackGridResourcesValuesAndFlags()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGM2}))
                   ' The value is set straight on the display, and Master/Slave is checked, so
                   ' that both can be checked after loading.
                   Ui.Cell(Window, 1).ChannelDisplay(1).SVolt = 3.3
                   Window.OutputsMasterSlaveToolStripMenuItem.PerformClick()
                   Dim SetupFile = Path.Combine(Ui.DataPath(), "saved.sup")
                   Ui.ExpectFile(SetupFile)
                   Window.SaveAsToolStripMenuItem.PerformClick()

                   ' One row and Yes shrink the grid to one cell, and Master/Slave is unchecked,
                   ' so the file alone must bring back two cells, NGM2, 3.3 V and the checked
                   ' flag.
                   Ui.Expect(Of Layout)(Sub(d) d.RowCount = 1, DialogResult.OK)
                   Ui.ExpectMessage(DialogResult.Yes)
                   Window.LayoutToolStripMenuItem.PerformClick()
                   Window.OutputsMasterSlaveToolStripMenuItem.PerformClick()
                   Assert.Single(Ui.Cells(Window))

                   Ui.ExpectFile(SetupFile)
                   Window.LoadFromFileToolStripMenuItem.PerformClick()
                   Dim Loaded = Ui.Cells(Window)
                   Assert.Equal(2, Loaded.Count)
                   Assert.Equal(NGM2, Loaded(1).ResourceString)
                   Assert.Equal(3.3, Loaded(1).ChannelDisplay(1).SVolt)
                   Assert.True(Window.OutputsMasterSlaveToolStripMenuItem.Checked)
               End Sub)
    End Sub

    <Fact>
    Sub SettingsFileWithoutHeaderIsRefusedAndAShortOneAsksForTheLayout()
        Ui.Run(Sub()
                   ' A file whose first line is not the header gives a single "Invalid settings
                   ' file" message, and the layout dialog then opens with two columns.
                   Ui.ExpectMessage(DialogResult.OK)
                   Ui.Expect(Of Layout)(Sub(d) Assert.Equal(2, d.ColumnCount), DialogResult.OK)
                   Ui.StartMain("SOMETHING_ELSE" & vbCrLf & Grid(1, 1, {NGM1}))
                   Assert.Contains("Invalid settings file", Ui.Messages.Single())
                   Ui.CloseMain()

                   Dim Short1 = Grid(1, 1, {NGM1})
                   Ui.Expect(Of Layout)(Sub(d) Assert.Equal(1, d.ColumnCount), DialogResult.OK)
                   ' A settings text cut off at its first "3.8" still gives the layout dialog one
                   ' column and builds one cell.
                   Dim Window = Ui.StartMain(Short1.Substring(0, Short1.IndexOf("3.8")))
                   Assert.Single(Ui.Cells(Window))
               End Sub)
    End Sub

    <Fact>
    Sub ViewItemsSwitchEveryCell()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1}))
                   Dim Connected = Ui.Cell(Window, 0), Empty1 = Ui.Cell(Window, 1)
                   ' Show Channels shows channel displays only on the connected cell, and the
                   ' empty cell keeps them hidden. The other view items choose configuration tab
                   ' 0, 1 or 2 on every cell.
                   Window.ShowChannelsToolStripMenuItem.PerformClick()
                   Assert.True(Connected.ChannelDisplay(0).Visible AndAlso Connected.ChannelDisplay(1).Visible)
                   Assert.False(Connected.ConfigTabControl.Visible)
                   Assert.False(Empty1.ChannelDisplay(0).Visible)
                   Window.ShowOutputControlToolStripMenuItem.PerformClick()
                   Assert.True(Connected.ConfigTabControl.Visible)
                   Assert.False(Connected.ChannelDisplay(0).Visible)
                   Assert.Equal(0, Empty1.SelectedConfigTab)
                   Window.ShowRemoteConfigurationToolStripMenuItem.PerformClick()
                   Assert.Equal(1, Empty1.SelectedConfigTab)
                   Window.ShowToolStripMenuItem.PerformClick()
                   Assert.Equal(2, Connected.SelectedConfigTab)
               End Sub)
    End Sub

    <Fact>
    Sub OpenWorkingFolderStartsExplorerWithTheDataFolder()
        Ui.Run(Sub()
                   Dim Record As String = Nothing
                   Dim Explorer = Ui.RecordingProgram("explorer.exe", Record)
                   Dim OldPath = Environment.GetEnvironmentVariable("PATH")
                   ' The recording program's folder is put first on PATH so that starting
                   ' explorer.exe runs it. Finally restores PATH even when an assertion fails.
                   Environment.SetEnvironmentVariable("PATH", Path.GetDirectoryName(Explorer) & ":" & OldPath)
                   Try
                       Dim Window = Ui.StartMain(Grid(1, 1, {}))
                       Window.OpenWorkingFolderToolStripMenuItem.PerformClick()
                       Assert.True(Ui.WaitForFile(Record))
                       Assert.Equal(DataFolder, File.ReadAllText(Record))
                   Finally
                       Environment.SetEnvironmentVariable("PATH", OldPath)
                   End Try
               End Sub)
    End Sub

End Class
