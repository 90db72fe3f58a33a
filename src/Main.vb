' Hosts a grid of PSupply cells inside one window, drives them as a group from menu commands, and
' keeps the whole setup in a line-based text file. InitiatePowerSupplies builds the cells in a
' row-major array and SetCellNumbers numbers their channels. LoadSettings runs both of these
' itself before it fills each cell from the file, so SaveSettings and LoadSettings must keep
' exactly the same line order. At start the form loads the default settings file, or asks for a
' layout, and then runs the enabled startup steps in a fixed order. The voltage, current, output,
' script and setup commands skip cells that are not connected, while DisplayTimer polls the
' connected cells whenever the Run flag is set.
Imports System.Collections.ObjectModel

Public Class Main

    ''' <summary>
    ''' Holds the grid cells row by row: the cell at column c and row r sits at index ColumnCount *
    ''' r + c, so with 2 columns the cell at row 2, column 1 is index 5. The array starts with one
    ''' empty slot until InitiatePowerSupplies fills it.
    ''' </summary>
    Private PowerSupply(0) As PSupply
    ''' <summary>
    ''' Give the grid shape used by the loops that index cells by row and column. 2 by 4 is also
    ''' what Main_Load uses when the layout dialog is cancelled.
    ''' </summary>
    Private ColumnCount As Byte = 2
    Private RowCount As Byte = 4

    Private AnnouncementBox As New Announcement
    ''' <summary>
    ''' A list of strings kept in the settings file. SaveSettings writes its count and items after
    ''' all the cell blocks, and LoadSettings clears it and refills it from there.
    ''' </summary>
    Private NGM_Resources As New Collection(Of String)

    ''' <summary>
    ''' Run gates DisplayTimer_Tick, which does nothing while Run is False. Busy is True while a
    ''' tick's polling pass is under way, so a tick that arrives before that pass ends is skipped.
    ''' </summary>
    Private Run As Boolean = False
    Private Busy As Boolean = False

    ''' <summary>
    ''' With OutputMasterSlave set, AllOutputsOn switches on only the first connected cell. The flag
    ''' is toggled by its menu item and kept in the settings file.
    ''' </summary>
    Private OutputMasterSlave As Boolean = False
    ''' <summary>
    ''' Each ...AtStart flag enables one step in Main_Load, and the field after it holds that step's
    ''' argument, such as StartSetup for the recall or ScriptPath for the script. They change only
    ''' through the StartupConfig dialog or LoadSettings.
    ''' </summary>
    Private ConnectAtStart As Boolean = False
    Private PresetAtStart As Boolean = False
    Private LoadSetupAtStart As Boolean = False
    Private StartSetup As Byte = 0
    Private SendScriptAtStart As Boolean = False
    Private ScriptPath As String = ""
    Private SetVoltageAtStart As Boolean = False
    Private StartVoltage As Double = 3.8
    Private SetCurrentAtStart As Boolean = False
    Private StartCurrent As Double = 1.0
    Private SetOutputStateAtStart As Boolean = False
    Private OutputOnAtStart As Boolean = False
    Private StartDisplayUpdateAtStart As Boolean = False
    Private LaunchBMSAtStart As Boolean = False
    Private BMSPath As String = ""

    ''' <summary>
    ''' Replaces the grid with myColumnCount by myRowCount new cells and sizes the form to fit them
    ''' exactly. Callers follow it with SetCellNumbers so that the new cells get their channel
    ''' numbers.
    ''' </summary>
    Private Sub InitiatePowerSupplies(myColumnCount As Byte, myRowCount As Byte)

        Dim Column As Byte
        Dim Row As Byte

        ' Cells of an earlier grid (Load Settings, or a start whose settings file broke off) go
        ' first, so they don't stay on top of the new ones.
        KillPowerSupplies()
        ' This cell is created only to read the cell Width and Height. The ReDim below allocates a
        ' new array, so it is not kept in the grid.
        PowerSupply(0) = New PSupply
        ' Example: with 2 columns, 4 rows and a 300 by 200 cell, the form becomes 2*300+16 = 616
        ' wide and 4*200+63 = 863 high.
        Me.Size = New Size(myColumnCount * (PowerSupply(0).Width) + 16, myRowCount * (PowerSupply(0).Height) + 63)

        ' ReDim without Preserve gives a new array with exactly one slot per cell, for example 8
        ' slots for 2 by 4.
        ReDim PowerSupply(myColumnCount * myRowCount - 1)

        For Column = 0 To myColumnCount - 1

            For Row = 0 To myRowCount - 1

                PowerSupply(myColumnCount * Row + Column) = New PSupply
                ' TopLevel must be False before Parent is set, because WinForms refuses to give a
                ' top-level form a parent. This is what lets each cell form live inside Main as a
                ' child control.
                PowerSupply(myColumnCount * Row + Column).TopLevel = False
                PowerSupply(myColumnCount * Row + Column).Parent = Me
                PowerSupply(myColumnCount * Row + Column).Dock = DockStyle.None
                ' Cells are tiled with no gap and shifted down by 24 pixels. For example, column
                ' 1, row 2 with a 300 by 200 cell lands at (300, 424).
                PowerSupply(myColumnCount * Row + Column).Location = New Point(PowerSupply(0).Width * Column, PowerSupply(0).Height * Row + 24)
                PowerSupply(myColumnCount * Row + Column).Show()

            Next Row

        Next Column

    End Sub

    ''' <summary>
    ''' Disposes every cell and shrinks the array back to one empty slot. An exception at any cell
    ''' ends the loop and skips the ReDim without a message, for instance the Nothing slot that
    ''' exists before the first grid is built.
    ''' </summary>
    Private Sub KillPowerSupplies()

        Dim Index As Byte

        Try

            For Index = 0 To PowerSupply.Length - 1

                PowerSupply(Index).Dispose()
                PowerSupply(Index) = Nothing

            Next Index

            ReDim PowerSupply(0)

        Catch ex As Exception

            ' do nothing

        End Try

    End Sub

    ''' <summary>
    ''' Gives each cell two consecutive numbers in row-major order: channel 0 gets 2*index+1 and
    ''' channel 1 gets 2*index+2. With 2 columns, the cell at row 2, column 1 (index 5) gets 11 and
    ''' 12. Both ChannelDisplay entries are numbered whatever ChannelCount is.
    ''' </summary>
    Private Sub SetCellNumbers()

        Dim Column As Byte
        Dim Row As Byte

        For Column = 0 To ColumnCount - 1

            For Row = 0 To RowCount - 1

                PowerSupply(ColumnCount * Row + Column).ChannelDisplay(0).CellNumber = 2 * (ColumnCount * Row + Column) + 1
                PowerSupply(ColumnCount * Row + Column).ChannelDisplay(1).CellNumber = 2 * (ColumnCount * Row + Column) + 2

            Next Row

        Next Column

    End Sub

    ''' <summary>
    ''' Writes the setup one value per line: a header, the column and row counts, one block per
    ''' cell, then the resource list and the global options. LoadSettings reads these same lines in
    ''' the same order and uses no keys, so any line added, removed or moved here must be changed
    ''' there too.
    ''' </summary>
    Private Sub SaveSettings(Optional FilePath As String = "")

        Dim Row As Integer
        Dim Col As Integer
        Dim Index As Integer

        Try

            ' An empty path means the default file in DataFolder. Main_Load reads this file at
            ' start and Main_FormClosed writes it.
            If FilePath = "" Then FilePath = DataFolder + "\settings.sup"

            If System.IO.File.Exists(FilePath) Then System.IO.File.Delete(FilePath)
            ' File number 2 is used here and file number 1 in LoadSettings. On error, the Catch
            ' calls FileClose with no arguments, which closes every file opened through FileOpen.
            FileOpen(2, FilePath, OpenMode.Output)

            PrintLine(2, "RS_MultiNGx_SETUP")
            PrintLine(2, ColumnCount.ToString)
            PrintLine(2, RowCount.ToString)

            ' Each cell block is: the resource count, that many resource lines, the resource
            ' string, the channel count, a voltage line and a current line per channel, 1 or 0 for
            ' ChannelsVisible, then SelectedConfigTab. A two-channel cell with three resources
            ' takes 1+3+1+1+4+1+1 = 12 lines.
            For Index = 0 To ColumnCount * RowCount - 1

                PrintLine(2, PowerSupply(Index).ResourceCollection.Count)
                For Col = 0 To PowerSupply(Index).ResourceCollection.Count - 1
                    PrintLine(2, PowerSupply(Index).ResourceCollection(Col))
                Next Col
                PrintLine(2, PowerSupply(Index).ResourceString)
                PrintLine(2, PowerSupply(Index).ChannelCount)
                For Row = 0 To PowerSupply(Index).ChannelCount - 1
                    PrintLine(2, PowerSupply(Index).ChannelDisplay(Row).SVolt)
                    PrintLine(2, PowerSupply(Index).ChannelDisplay(Row).SAmp)
                Next Row
                If PowerSupply(Index).ChannelsVisible Then
                    PrintLine(2, "1")
                Else
                    PrintLine(2, "0")
                End If
                PrintLine(2, PowerSupply(Index).SelectedConfigTab)

            Next Index

            ' After the cells come the resource list with its count, then these values in order:
            ' OutputMasterSlave, ConnectAtStart, PresetAtStart, LoadSetupAtStart, StartSetup,
            ' SendScriptAtStart, ScriptPath, SetVoltageAtStart, StartVoltage, SetCurrentAtStart,
            ' StartCurrent, SetOutputStateAtStart, OutputOnAtStart, StartDisplayUpdateAtStart,
            ' MonitorOutputs, LaunchBMSAtStart and BMSPath. Flags are written as 1 or 0.
            PrintLine(2, NGM_Resources.Count)
            If NGM_Resources.Count > 0 Then
                For Col = 0 To NGM_Resources.Count - 1
                    PrintLine(2, NGM_Resources.ElementAt(Col))
                Next Col
            End If
            If OutputMasterSlave Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If ConnectAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If PresetAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If LoadSetupAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, StartSetup.ToString)
            If SendScriptAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, ScriptPath)
            If SetVoltageAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            ' ToString uses the thread culture, which Main_Load sets to the invariant culture. The
            ' decimal point is therefore '.', the separator that Val recognises when the value is
            ' read back.
            PrintLine(2, StartVoltage.ToString)
            If SetCurrentAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, StartCurrent.ToString)
            If SetOutputStateAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If OutputOnAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If StartDisplayUpdateAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If MonitorOutputs Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If LaunchBMSAtStart Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, BMSPath)

            FileClose(2)

        Catch ex As Exception

            ' Any failure closes the file and logs the exception. The file then holds only the
            ' lines written before the failure.
            FileClose()
            ProgramLogging(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the file exists, starts with the header and every expected line has
    ''' been read. The return type is Object but the value is always a Boolean, which Main_Load
    ''' tests with Not. The grid is rebuilt from the counts in the file, so loading also changes the
    ''' layout.
    ''' </summary>
    Private Function LoadSettings(Optional FilePath As String = "") As Object

        Dim LoadOK As Boolean = False

        Dim InputValue As String
        Dim Value As Double
        Dim byValue As Byte
        Dim Col As Integer
        Dim Row As Integer
        Dim Index As Integer

        Dim ResourceCount As Integer
        Dim ResourceCollection As Collection(Of String)

        Try

            If FilePath = "" Then FilePath = DataFolder + "\settings.sup"

            ' A missing file or a wrong header shows a message and returns False. Main_Load then
            ' falls back to the layout dialog.
            If System.IO.File.Exists(FilePath) Then

                FileOpen(1, FilePath, OpenMode.Input)

                InputValue = LineInput(1)
                ' Because StartsWith is used, a header line with extra trailing text is still
                ' accepted.
                If InputValue.StartsWith("RS_MultiNGx_SETUP") Then

                    InputValue = LineInput(1)
                    ' Val reads the leading number and gives 0 for text that is not numeric. CByte
                    ' accepts 0 to 255 and raises an exception for values outside that range,
                    ' which ends the load through the Catch.
                    ColumnCount = CByte(Val(InputValue))
                    InputValue = LineInput(1)
                    RowCount = CByte(Val(InputValue))
                    ' The old grid is disposed and the new one numbered before the per-cell lines
                    ' are read, because those lines are stored into the new cells.
                    InitiatePowerSupplies(ColumnCount, RowCount)
                    SetCellNumbers()

                    For Index = 0 To ColumnCount * RowCount - 1

                        InputValue = LineInput(1)
                        ResourceCount = CInt(Val(InputValue))
                        ' With a count of 0, no resource lines follow and the cell keeps the
                        ' ResourceCollection it was created with.
                        If ResourceCount > 0 Then
                            ResourceCollection = New Collection(Of String)
                            For Col = 0 To ResourceCount - 1
                                InputValue = LineInput(1)
                                ResourceCollection.Add(InputValue)
                            Next Col
                            ' A new Collection is built for each cell, so no two cells share one
                            ' list.
                            PowerSupply(Index).ResourceCollection = ResourceCollection
                        End If
                        InputValue = LineInput(1)
                        PowerSupply(Index).ResourceString = InputValue
                        InputValue = LineInput(1)
                        byValue = CByte(Val(InputValue))
                        PowerSupply(Index).ChannelCount = byValue
                        ' The loop runs once per channel, so a one-channel cell reads two setpoint
                        ' lines and a two-channel cell reads four. A count that does not match the
                        ' lines written puts every later line out of step.
                        For Row = 0 To byValue - 1
                            InputValue = LineInput(1)
                            Value = Val(InputValue)
                            PowerSupply(Index).ChannelDisplay(Row).SVolt = Value
                            InputValue = LineInput(1)
                            Value = Val(InputValue)
                            PowerSupply(Index).ChannelDisplay(Row).SAmp = Value
                        Next Row
                        InputValue = LineInput(1)
                        ' The line is compared with "1", so any other text, "0" included, sets
                        ' ChannelsVisible to False.
                        PowerSupply(Index).ChannelsVisible = InputValue = "1"
                        InputValue = LineInput(1)
                        byValue = CByte(Val(InputValue))
                        PowerSupply(Index).SelectedConfigTab = byValue
                        PowerSupply(Index).HideChannels()

                    Next Index

                    InputValue = LineInput(1)
                    ResourceCount = CInt(Val(InputValue))
                    ' The list is cleared first, so loading replaces it instead of appending to
                    ' it.
                    NGM_Resources.Clear()
                    For Col = 0 To ResourceCount - 1
                        InputValue = LineInput(1)
                        NGM_Resources.Add(InputValue)
                    Next Col
                    InputValue = LineInput(1)
                    ' Flag lines go through CDbl rather than Val, so a line that is not a number
                    ' raises an exception and LoadSettings returns False. Flags read before that
                    ' point keep their new values. Both "1" and "1.0" count as True.
                    OutputMasterSlave = CDbl(InputValue) = 1
                    OutputsMasterSlaveToolStripMenuItem.Checked = OutputMasterSlave
                    InputValue = LineInput(1)
                    ConnectAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    PresetAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    LoadSetupAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    StartSetup = CByte(Val(InputValue))
                    InputValue = LineInput(1)
                    SendScriptAtStart = CDbl(InputValue) = 1
                    ' Paths are taken as whole lines without conversion, so they may contain
                    ' spaces or commas.
                    ScriptPath = LineInput(1)
                    InputValue = LineInput(1)
                    SetVoltageAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    Value = Val(InputValue)
                    StartVoltage = Value
                    InputValue = LineInput(1)
                    SetCurrentAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    Value = Val(InputValue)
                    StartCurrent = Value
                    InputValue = LineInput(1)
                    SetOutputStateAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    OutputOnAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    StartDisplayUpdateAtStart = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    MonitorOutputs = CDbl(InputValue) = 1
                    InputValue = LineInput(1)
                    LaunchBMSAtStart = CDbl(InputValue) = 1
                    BMSPath = LineInput(1)

                    LoadOK = True

                Else

                    MessageBox.Show("Invalid settings file '" + FilePath + "'.",
                                    Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If

                FileClose(1)
                ' This runs after the file closes, even when the header was wrong. In that case
                ' MonitorOutputs is unchanged and the check mark just repeats it.
                MonitorOutputStateToolStripMenuItem.Checked = MonitorOutputs

            Else

                MessageBox.Show("Settings file '" + FilePath + "' not found.",
                                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        Catch ex As Exception

            ' Any exception closes all files and is logged, including running out of lines in a
            ' short file. LoadOK stays False, and the values read before the failure stay applied.
            FileClose()
            ProgramLogging(ex.ToString)

        End Try

        Return LoadOK

    End Function

    ''' <summary>
    ''' Every close writes the default settings file, so the next start reloads the current grid,
    ''' cell settings and options.
    ''' </summary>
    Private Sub Main_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveSettings()

    End Sub

    ''' <summary>
    ''' Sets the culture and folders, loads or builds the grid, then runs the enabled startup steps
    ''' in this order: connect, preset and recall, prepare, script, voltage, current, output state,
    ''' display update, and finally starting the program at BMSPath.
    ''' </summary>
    Private Sub Main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim Is1stRun As Boolean = False
        Dim Layout As Layout
        Dim BMS As Process
        Dim PSupply As PSupply
        Dim Script() As String = {}

        ' CultureInfo("") is the invariant culture. With it, numbers written by SaveSettings use
        ' '.' as the decimal point and Val reads them back the same way on any system locale.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("")

        ProgramFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\VelreFen" + _
            "\1GP127"
        DataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\VelreFen"
        DataFolder += "\MultiNGx"
        ' Creating the folder marks a first run. Because OrElse short-circuits, LoadSettings runs
        ' only when the folder already existed.
        If System.IO.Directory.Exists(DataFolder) = False Then System.IO.Directory.CreateDirectory(DataFolder) : Is1stRun = True

        LogFileName = DataFolder + "\MultiNGx.log"

        ' On a first run or a failed load, the user picks the layout. The dialog starts at the
        ' current counts, which a load that failed partway may already have changed, and Cancel
        ' uses 2 by 4.
        If Is1stRun OrElse Not LoadSettings() Then

            Layout = New Layout With {.ColumnCount = ColumnCount, .RowCount = RowCount}
            If Layout.ShowDialog = DialogResult.OK Then ColumnCount = Layout.ColumnCount : RowCount = Layout.RowCount Else ColumnCount = 2 : RowCount = 4
            Layout = Nothing
            InitiatePowerSupplies(ColumnCount, RowCount)
            SetCellNumbers()

        End If

        ' Cells without a resource string, or that fail to connect, are skipped by the IsConnected
        ' test in the loop below.
        If ConnectAtStart Then ConnectAllAvailable()
        ' Preset all sends *RST, and Load Setup No. recalls that instrument setup (*RCL), to each
        ' connected supply in the order of the dialog.
        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then
                If PresetAtStart Then PSupply.SendScript({"*RST"}) : PSupply.SetDisplays()
                If LoadSetupAtStart Then PSupply.SendScript({"*RCL " & StartSetup.ToString})
            End If
        Next
        ' After the recall, PrepareAllNGx switches every connected output off and runs
        ' SetDisplays. The outputs stay off unless the output state step below switches them on.
        If LoadSetupAtStart Then PrepareAllNGx()
        ' The script is sent only if ReadScript returns True for ScriptPath. Each connected cell
        ' gets the script and then runs SetDisplays.
        If SendScriptAtStart AndAlso ReadScript(ScriptPath, Script) Then
            For Each PSupply In PowerSupply
                If PSupply.IsConnected Then PSupply.SendScript(Script) : PSupply.SetDisplays()
            Next
        End If
        ' Voltage and current are set before the output state, so cells switched on in the next
        ' step start at the new setpoints.
        If SetVoltageAtStart Then SetVoltageOnAll(StartVoltage)
        If SetCurrentAtStart Then SetCurrentOnAll(StartCurrent)
        If SetOutputStateAtStart Then
            ' AllOutputsOn honours OutputMasterSlave, so with it set only the first connected cell
            ' is switched on here.
            If OutputOnAtStart Then AllOutputsOn() Else AllOutputsOff()
        End If
        If StartDisplayUpdateAtStart Then
            ' Run must be True before the timer starts, because each tick does nothing while Run
            ' is False.
            Run = True
            MeasurementToolStripMenuItem.BackColor = Color.LightGreen
            Me.DisplayTimer.Start()
        End If

        If LaunchBMSAtStart Then

            ' The file at BMSPath is started as a separate process and is not waited for.
            BMS = New Process
            BMS.StartInfo.FileName = BMSPath
            BMS.Start()

        End If

    End Sub

    Private Sub Delay(DelayTime As Long)

        Dim StartTime As Long

        StartTime = Environment.TickCount

        Do
            Application.DoEvents()
        Loop While Environment.TickCount - StartTime <= DelayTime

    End Sub

    Private Sub UpdateResources()

        Dim Row As Integer
        Dim Col As Integer

        For Row = 0 To PowerSupply.Length - 1
            PowerSupply(Row).ClearResourceItems()
            For Col = 0 To NGM_Resources.Count - 1
                PowerSupply(Row).AddResourceItem(NGM_Resources.ElementAt(Col))
            Next Col
        Next Row

    End Sub

    ''' <summary>
    ''' Calls TryConnect on each cell that has a non-empty resource string, whether or not it is
    ''' already connected. Cells with an empty string are left alone.
    ''' </summary>
    Private Sub ConnectAllAvailable()

        Dim Index As Integer

        For Index = 0 To ColumnCount * RowCount - 1
            If PowerSupply(Index).ResourceString <> "" Then PowerSupply(Index).TryConnect()
        Next Index

    End Sub

    ''' <summary>
    ''' Stores Value in the channel's SVolt before calling SetVoltage, which is given only the
    ''' channel index. Channel 1 is set only when ChannelCount is above 1, and unconnected cells
    ''' keep their setpoints.
    ''' </summary>
    Private Sub SetVoltageOnAll(Value As Double)

        Dim PSupply As PSupply

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then
                PSupply.ChannelDisplay(0).SVolt = Value
                PSupply.SetVoltage(0)
                If PSupply.ChannelCount > 1 Then
                    PSupply.ChannelDisplay(1).SVolt = Value
                    PSupply.SetVoltage(1)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works like SetVoltageOnAll but uses SAmp and SetCurrent. The setpoint is stored before the
    ''' call for each channel.
    ''' </summary>
    Private Sub SetCurrentOnAll(Value As Double)

        Dim PSupply As PSupply

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then
                PSupply.ChannelDisplay(0).SAmp = Value
                PSupply.SetCurrent(0)
                If PSupply.ChannelCount > 1 Then
                    PSupply.ChannelDisplay(1).SAmp = Value
                    PSupply.SetCurrent(1)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' With Outputs Digital I/O Synchronization set, only the first connected supply is switched
    ''' on; its digital I/O then starts the others, as Prepare Digital I/O Sync. set them up.
    ''' </summary>
    Private Sub AllOutputsOn()

        Dim PSupply As PSupply

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then
                PSupply.OutputOn = True
                If OutputMasterSlave Then Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Ignores OutputMasterSlave and switches off each connected cell directly.
    ''' </summary>
    Private Sub AllOutputsOff()

        Dim PSupply As PSupply

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then PSupply.OutputOn = False
        Next

    End Sub

    ''' <summary>
    ''' Outputs go off before SetDisplays runs on each connected cell, so the displays are refreshed
    ''' with the outputs already off.
    ''' </summary>
    Private Sub PrepareAllNGx()

        Dim PSupply As PSupply

        AllOutputsOff()

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then PSupply.SetDisplays()
        Next

    End Sub

    ''' <summary>
    ''' Starts True, is stored in the settings file and is toggled by its menu item. While it is
    ''' True, each DisplayTimer tick also polls the output state and, for two-channel cells, the
    ''' output select of both channels.
    ''' </summary>
    Private MonitorOutputs As Boolean = True

    Private OV As Boolean = False
    Private UV As Boolean = False

    Private OVPreviousVoltage As Double = 3.8
    Private UVPreviousVoltage As Double = 3.8

    ''' <summary>
    ''' Asks for a .scpi file, reads it with ReadScript and sends it to each connected cell, which
    ''' then runs SetDisplays. Cancelling sends nothing. A script that ReadScript rejects only shows
    ''' a message.
    ''' </summary>
    Private Sub SendSCPIScript()

        Dim PSupply As PSupply
        Dim Script() As String

        Try

            With OpenFileDialog1

                ' OpenFileDialog1 is shared with Load From File, which sets InitialDirectory to
                ' DataFolder every time. Here it is set only when it is empty.
                If .InitialDirectory = "" Then .InitialDirectory = DataFolder
                .Filter = "SCPI Scripts (*.scpi)|*.scpi"

                If .ShowDialog = DialogResult.OK Then

                    If ReadScript(.FileName, Script) Then

                        For Each PSupply In PowerSupply
                            If PSupply.IsConnected Then
                                PSupply.SendScript(Script)
                                PSupply.SetDisplays()
                            End If
                        Next

                    Else

                        MessageBox.Show("Invalid or empty script.", Me.Text,
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    End If

                End If

            End With

        Catch ex As Exception

            FileClose()
            ProgramLogging(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' AllHaveOption is True while every connected supply has the option, and becomes False on the
    ''' first one that lacks it. One message is shown per supply that lacks the option. Unconnected
    ''' supplies are not checked. With none connected, the result is True. An exception gives False.
    ''' </summary>
    Private Function IsOptionAvailableOnAll(Code As String) As Boolean

        Dim Available As Boolean = False
        Dim AllHaveOption As Boolean = True

        Dim PSupply As PSupply

        Try

            For Each PSupply In PowerSupply
                If PSupply.IsConnected Then
                    If Not PSupply.HasOptionInstalled(Code) Then
                        MessageBox.Show("Option " + Code + " missing on " + PSupply.InstrumentType +
                                        " SN " + PSupply.Serial + vbCrLf + "Preparation of instruments aborted.", "",
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        AllHaveOption = False
                    End If
                End If
            Next

            Available = AllHaveOption

        Catch ex As Exception

            ProgramLogging(ex.ToString)

        End Try

        Return Available

    End Function

    ''' <summary>
    ''' Runs PrepareDIO and then SetDisplays on each connected cell in grid order. An exception is
    ''' logged and stops the loop, so later cells are not prepared.
    ''' </summary>
    Private Sub PrepareDIO()

        Dim PSupply As PSupply

        Try

            For Each PSupply In PowerSupply
                If PSupply.IsConnected() Then
                    PSupply.PrepareDIO()
                    PSupply.SetDisplays()
                End If
            Next PSupply

        Catch ex As Exception

            ProgramLogging(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Calls SaveSetup on each connected cell. An exception is not caught here and reaches the
    ''' caller.
    ''' </summary>
    Private Sub StoreAllNGx()

        Dim PSupply As PSupply

        For Each PSupply In PowerSupply
            If PSupply.IsConnected Then PSupply.SaveSetup()
        Next PSupply

    End Sub

    Private Sub OpenWorkingFolder()

        Dim Browser As Process

        Browser = New Process
        ' The folder is wrapped in quotes so a path with spaces reaches Explorer as one argument.
        Dim quote As Char = Chr(34)
        Browser.StartInfo.FileName = "explorer.exe"
        Browser.StartInfo.Arguments = quote + DataFolder + quote
        Browser.Start()


    End Sub

    Private Sub Main_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub Main_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Only the Run flag changes. The timer is not started or stopped, so "S" resumes polling
        ' only while the timer is already running.
        If e.KeyChar = "S" Then Run = True
        If (e.KeyChar = "B") Or (e.KeyChar = "C") Then Run = False

    End Sub

    Private Sub StartUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartUpdateToolStripMenuItem.Click
        ' Connecting first means cells with a resource string are connected before the first tick
        ' polls them. Run is set before the timer starts.
        ConnectAllAvailable()
        Run = True
        MeasurementToolStripMenuItem.BackColor = Color.LightGreen
        Me.DisplayTimer.Start()
    End Sub

    Private Sub StopUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopUpdateToolStripMenuItem.Click
        Me.DisplayTimer.Stop()
        MeasurementToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Run = False
    End Sub

    ''' <summary>
    ''' Each reading is taken in two passes over the grid: the query goes to every connected cell,
    ''' then every reply is read. The order is output state, output select for channels 0 and 1,
    ''' voltage and current for channel 0, then for channel 1. The channel 1 and output select steps
    ''' run only when ChannelCount is exactly 2.
    ''' </summary>
    Private Sub DisplayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTimer.Tick

        Dim PSupply As PSupply

        If Run And Not Busy Then

            Try

                ' Busy stays True for the whole pass and is cleared after the Try, on both the
                ' normal and the error path.
                Busy = True

                ' Output polling is skipped while MonitorOutputs is False, but voltage and current
                ' are polled on every tick that runs.
                If MonitorOutputs Then

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            PSupply.QueryOutputState()
                        End If
                    Next

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            PSupply.ReadOutputState()
                        End If
                    Next

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            If PSupply.ChannelCount = 2 Then PSupply.QueryOutputSelect(0)
                        End If
                    Next

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            If PSupply.ChannelCount = 2 Then PSupply.ReadOutputSelect(0)
                        End If
                    Next

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            If PSupply.ChannelCount = 2 Then PSupply.QueryOutputSelect(1)
                        End If
                    Next

                    For Each PSupply In PowerSupply
                        If PSupply.IsConnected Then
                            If PSupply.ChannelCount = 2 Then PSupply.ReadOutputSelect(1)
                        End If
                    Next

                End If

                ' For each channel, the voltage query and read come before the current query and
                ' read. The reads follow the same grid order as the queries.
                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        PSupply.QueryVoltage(0)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        PSupply.ReadVoltage(0)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        PSupply.QueryCurrent(0)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        PSupply.ReadCurrent(0)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        If PSupply.ChannelCount = 2 Then PSupply.QueryVoltage(1)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        If PSupply.ChannelCount = 2 Then PSupply.ReadVoltage(1)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        If PSupply.ChannelCount = 2 Then PSupply.QueryCurrent(1)
                    End If
                Next

                For Each PSupply In PowerSupply
                    If PSupply.IsConnected Then
                        If PSupply.ChannelCount = 2 Then PSupply.ReadCurrent(1)
                    End If
                Next

            Catch ex As Exception

                ' An error is logged and stops the update as Stop Update does. Start Update
                ' restarts polling.
                ProgramLogging(ex.ToString)
                Me.DisplayTimer.Stop()
                MeasurementToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
                Run = False

            End Try

            Busy = False

        End If

    End Sub

    Private Sub ShowChannelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowChannelsToolStripMenuItem.Click

        Dim Row As Integer

        ' Connects first and then shows the channels on every cell. ChannelsVisible is saved per
        ' cell with the settings.
        ConnectAllAvailable()

        For Row = 0 To PowerSupply.Length - 1
            PowerSupply(Row).ChannelsVisible = True
        Next Row

    End Sub

    Private Sub ShowOutputControlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowOutputControlToolStripMenuItem.Click

        Dim Row As Integer

        ' The Output Control view is SelectedConfigTab 0, Remote Configuration is 1 and the Show
        ' item is 2. All three set ChannelsVisible to False, but only this one and Show Channels
        ' connect first.
        ConnectAllAvailable()

        For Row = 0 To PowerSupply.Length - 1
            PowerSupply(Row).ChannelsVisible = False
            PowerSupply(Row).SelectedConfigTab = 0
        Next Row

    End Sub

    Private Sub ShowRemoteConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowRemoteConfigurationToolStripMenuItem.Click

        Dim Row As Integer

        For Row = 0 To PowerSupply.Length - 1
            PowerSupply(Row).ChannelsVisible = False
            PowerSupply(Row).SelectedConfigTab = 1
        Next Row

    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click

        Dim Row As Integer

        For Row = 0 To PowerSupply.Length - 1
            PowerSupply(Row).ChannelsVisible = False
            PowerSupply(Row).SelectedConfigTab = 2
        Next Row

    End Sub

    Private Sub ConnectAllAvailableNGxToolStripMenuItem_Click(ByVal sender As System.Object,
                                                              ByVal e As System.EventArgs
                                ) Handles ConnectAllAvailableNGxToolStripMenuItem.Click
        ConnectAllAvailable()
    End Sub

    Private Sub OutputsOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputsOnToolStripMenuItem.Click
        AllOutputsOn()
    End Sub

    Private Sub OutputsOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputsOffToolStripMenuItem.Click
        AllOutputsOff()
    End Sub

    Private Sub StartupConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartupConfigurationToolStripMenuItem.Click

        Dim Config As StartupConfig

        ' The dialog gets copies of the startup fields, which are copied back only on OK. They
        ' reach the settings file at the next SaveSettings, on close or through Save As.
        Config = New StartupConfig
        Config.Connect = ConnectAtStart
        Config.Preset = PresetAtStart
        Config.LoadSetup = LoadSetupAtStart
        Config.SetupNo = StartSetup
        Config.SendScript = SendScriptAtStart
        Config.ScriptFile = ScriptPath
        Config.SetVoltage = SetVoltageAtStart
        Config.Voltage = StartVoltage
        Config.SetCurrent = SetCurrentAtStart
        Config.Current = StartCurrent
        Config.SetOutputState = SetOutputStateAtStart
        Config.OutputIsOn = OutputOnAtStart
        Config.StartUpdate = StartDisplayUpdateAtStart
        Config.LaunchBMS = LaunchBMSAtStart
        Config.BMSPath = BMSPath

        If Config.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ConnectAtStart = Config.Connect
            PresetAtStart = Config.Preset
            LoadSetupAtStart = Config.LoadSetup
            StartSetup = Config.SetupNo
            SendScriptAtStart = Config.SendScript
            ScriptPath = Config.ScriptFile
            SetVoltageAtStart = Config.SetVoltage
            StartVoltage = Config.Voltage
            SetCurrentAtStart = Config.SetCurrent
            StartCurrent = Config.Current
            SetOutputStateAtStart = Config.SetOutputState
            OutputOnAtStart = Config.OutputIsOn
            StartDisplayUpdateAtStart = Config.StartUpdate
            LaunchBMSAtStart = Config.LaunchBMS
            BMSPath = Config.BMSPath
        End If

        Config = Nothing

    End Sub

    Private Sub SetVoltageOnAllNGxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetVoltageOnAllNGxToolStripMenuItem.Click

        Dim Num As NumericEntry

        ' Connects first so newly reachable cells also get the voltage. The dialog opens at
        ' StartVoltage, but the value entered is only sent to the cells and is not stored as
        ' StartVoltage.
        ConnectAllAvailable()
        Num = New NumericEntry
        Num.Milli = False
        Num.Value = StartVoltage
        Num.InputEntity = 0
        If Num.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SetVoltageOnAll(Num.Value)
        End If
        Num = Nothing

    End Sub

    Private Sub SetCurrentOnAllNGxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetCurrentOnAllNGxToolStripMenuItem.Click

        Dim Num As NumericEntry

        ' Connects first. The dialog opens at StartCurrent, and the value entered is sent to the
        ' cells without replacing StartCurrent.
        ConnectAllAvailable()
        Num = New NumericEntry
        Num.Milli = False
        Num.Value = StartCurrent
        Num.InputEntity = 1
        If Num.ShowDialog() = DialogResult.OK Then
            SetCurrentOnAll(Num.Value)
        End If
        Num = Nothing

    End Sub

    Private Sub OutputsMasterSlaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputsMasterSlaveToolStripMenuItem.Click
        ' The check mark follows the flag after each toggle. LoadSettings sets the mark the same
        ' way after reading the flag.
        OutputMasterSlave = Not OutputMasterSlave
        OutputsMasterSlaveToolStripMenuItem.Checked = OutputMasterSlave
    End Sub

    Private Sub PrepareAllNGxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepareAllNGxToolStripMenuItem.Click
        ' Connects first so newly reachable cells also have their outputs switched off and their
        ' displays refreshed.
        ConnectAllAvailable()
        PrepareAllNGx()
    End Sub

    Private Sub PrepareSetupButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ConnectAllAvailable()
        PrepareAllNGx()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StoreAllNGx()
    End Sub

    Private Sub LoadFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFromFileToolStripMenuItem.Click

        With OpenFileDialog1

            .InitialDirectory = DataFolder
            .Filter = "Setup Files (*.sup)|*.sup"
            ' LoadSettings replaces the grid with the file's layout. Its result is ignored here,
            ' because failures are already reported by its own messages or the log.
            If .ShowDialog = DialogResult.OK Then LoadSettings(.FileName)

        End With

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click

        With SaveFileDialog1

            .InitialDirectory = DataFolder
            .Filter = "Setup Files (*.sup)|*.sup"
            ' Writes the same format as the default file. The default file is still rewritten when
            ' the form closes.
            If .ShowDialog = DialogResult.OK Then SaveSettings(.FileName)

        End With

    End Sub

    Private Sub LayoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayoutToolStripMenuItem.Click

        Dim Layout As Layout

        ' The dialog starts at the current counts. Cancel or a No answer leaves the grid and its
        ' cells untouched.
        Layout = New Layout With {.ColumnCount = ColumnCount, .RowCount = RowCount}
        If Layout.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If MessageBox.Show("Delete and re-initialize all power supply controls?",
                               Me.Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                ' InitiatePowerSupplies disposes the old cells. SetCellNumbers then uses the new
                ' counts.
                ColumnCount = Layout.ColumnCount
                RowCount = Layout.RowCount
                InitiatePowerSupplies(ColumnCount, RowCount)
                SetCellNumbers()
            End If
        End If
        Layout = Nothing

    End Sub

    Private Sub OpenWorkingFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenWorkingFolderToolStripMenuItem.Click
        OpenWorkingFolder()
    End Sub

    Private Sub SendSCPIScriptToAllNGxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendSCPIScriptToAllNGxToolStripMenuItem.Click
        ' Connects first so newly reachable cells also receive the script.
        ConnectAllAvailable()
        SendSCPIScript()
    End Sub

    Private Sub MeasurementToolStripMenuItem_Click(sender As Object, e As EventArgs)

        If Run Then
            Me.DisplayTimer.Stop()
            MeasurementToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
            Run = False
        Else
            Run = True
            Me.DisplayTimer.Start()
            MeasurementToolStripMenuItem.BackColor = Color.LightGreen
        End If

    End Sub

    Private Sub MonitorOutputStateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MonitorOutputStateToolStripMenuItem.Click
        ' The change takes effect at the next tick and is saved with the settings.
        MonitorOutputs = Not MonitorOutputs
        MonitorOutputStateToolStripMenuItem.Checked = MonitorOutputs
    End Sub

    Private Sub PrepareDigitalIOSyncOnAllNGxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.Click
        ConnectAllAvailable()
        ' The option is checked on every connected cell before any is prepared. If one cell lacks
        ' it, no cell is prepared.
        If IsOptionAvailableOnAll("K103") Then
            PrepareDIO()
        End If
    End Sub

End Class
