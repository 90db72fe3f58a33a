Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' form code on one UI thread and answers the program's modal dialogs there, as a
''' user would: each expected dialog in turn gets its values and a DialogResult. A message box
''' that no test expects is answered OK and its text kept in Messages.
''' </summary>
Public Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Expected As New Queue(Of Func(Of Form, Boolean))
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answered As New List(Of Form)
    Private AnswerTimer As Windows.Forms.Timer

    Sub New()
        Dim Worker As New Thread(Sub()
                                     For Each Job In Work.GetConsumingEnumerable()
                                         Job()
                                     Next
                                 End Sub)
        Worker.IsBackground = True
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.Start()
        ' The stand-in VISA library reads its instrument list with the C library's getenv.
        setenv("VISA_SIM_INSTRUMENTS", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "instruments.txt"), 1)
    End Sub

    Private Declare Function setenv Lib "libc" (Name As String, Value As String, Overwrite As Integer) As Integer

    ''' <summary>
    ''' Runs Body on the UI thread with a new, empty data folder, and closes the program's main
    ''' window afterwards if Body opened it.
    ''' </summary>
    Public Sub Run(Body As Action)
        Dim Failure As Exception = Nothing
        Using Done As New ManualResetEventSlim
            Work.Add(Sub()
                         Try
                             If AnswerTimer Is Nothing Then
                                 AnswerTimer = New Windows.Forms.Timer With {.Interval = 50}
                                 AddHandler AnswerTimer.Tick, AddressOf AnswerDialogs
                                 AnswerTimer.Start()
                             End If
                             Expected.Clear()
                             Messages.Clear()
                             ' The application data folder, and so the program's data folder, is new.
                             Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ScratchFolder())
                             For Each Descriptor In Instruments.All
                                 Ask(Descriptor, "*RST")
                             Next
                             Body()
                             Assert.Empty(Expected)
                         Catch ex As Exception
                             Failure = ex
                         Finally
                             CloseMain()
                             Done.Set()
                         End Try
                     End Sub)
            If Not Done.Wait(60000) Then Throw New TimeoutException("UI thread did not finish")
        End Using
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' A new, empty folder under the temporary folder.
    ''' </summary>
    Private Function ScratchFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "multingx-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Public Function DataPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelreFen", "MultiNGx")
    End Function

    ''' <summary>
    ''' The next modal dialog is to be a T: Setup fills it in, then it closes with Result.
    ''' </summary>
    Public Sub Expect(Of T As Form)(Setup As Action(Of T), Result As DialogResult)
        Expected.Enqueue(Function(f As Form)
                             If Not TypeOf f Is T Then Return False
                             If Setup IsNot Nothing Then Setup(DirectCast(f, T))
                             f.DialogResult = Result
                             Return True
                         End Function)
    End Sub

    ''' <summary>
    ''' The next modal dialog is to be a message box, answered with Result.
    ''' </summary>
    Public Sub ExpectMessage(Result As DialogResult)
        Expected.Enqueue(Function(f As Form)
                             If Not IsMessageBox(f) Then Return False
                             Messages.Add(MessageText(f))
                             f.DialogResult = Result
                             Return True
                         End Function)
    End Sub

    ''' <summary>
    ''' The next modal dialog is to be a file dialog; it is given FileName and confirmed.
    ''' </summary>
    Public Sub ExpectFile(FileName As String)
        Expected.Enqueue(Function(f As Form)
                             Dim Controls = AllControls(f)
                             Dim Name = Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                             Dim Confirm = Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                             If Name Is Nothing OrElse Confirm Is Nothing Then Return False
                             Name.Text = FileName
                             Confirm.PerformClick()
                             Return True
                         End Function)
    End Sub

    Private Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Function MessageText(f As Form) As String
        Dim Field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Field Is Nothing, f.Text, CStr(Field.GetValue(f)))
    End Function

    Public Function AllControls(Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        For Each c As Control In Parent.Controls
            Found.Add(c)
            Found.AddRange(AllControls(c))
        Next
        Return Found
    End Function

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' A dialog that was answered may still show until its loop ends, so only an expected
        ' dialog answers it again (Mono shows its file dialog again as the same, still visible
        ' form).
        Answered.RemoveAll(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not (f.Visible AndAlso f.Modal) Then Continue For
            If Expected.Count > 0 AndAlso Expected.Peek()(f) Then
                Expected.Dequeue()
                Answered.Add(f)
                Continue For
            End If
            If Answered.Contains(f) Then Continue For
            Answered.Add(f)
            If IsMessageBox(f) Then
                Messages.Add(MessageText(f))
                f.DialogResult = DialogResult.OK
            Else
                Messages.Add("Unexpected dialog " & f.GetType().Name)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pumps window messages for about Milliseconds, so that timers and dialogs run.
    ''' </summary>
    Public Sub Pump(Milliseconds As Integer)
        Dim Start As Integer = Environment.TickCount
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Environment.TickCount - Start < Milliseconds
    End Sub

    ''' <summary>
    ''' Makes an executable script Program in a new folder that writes its first argument to the
    ''' file Record beside it; returns the script's path.
    ''' </summary>
    Public Function RecordingProgram(Program As String, ByRef Record As String) As String
        Dim Folder = ScratchFolder()
        Record = Path.Combine(Folder, "record.txt")
        Dim Script = Path.Combine(Folder, Program)
        File.WriteAllText(Script, "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > " & Record & vbLf)
        Process.Start("chmod", "+x " & Script).WaitForExit()
        Return Script
    End Function

    ''' <summary>
    ''' Pumps window messages until the file exists, five seconds at most.
    ''' </summary>
    Public Function WaitForFile(Name As String) As Boolean
        Dim Start As Integer = Environment.TickCount
        While Not File.Exists(Name) AndAlso Environment.TickCount - Start < 5000
            Pump(100)
        End While
        Return File.Exists(Name)
    End Function

    ''' <summary>
    ''' Starts the program's main window as the program does, with Settings (if given) as the
    ''' settings file in its data folder.
    ''' </summary>
    Public Function StartMain(Optional Settings As String = Nothing) As Main
        If Settings IsNot Nothing Then
            Directory.CreateDirectory(DataPath())
            File.WriteAllText(Path.Combine(DataPath(), "settings.sup"), Settings)
        End If
        Dim Window As Main = Multi_NGx.My.MyProject.Forms.Main
        Window.Show()
        Pump(100)
        Return Window
    End Function

    ''' <summary>
    ''' Closes the main window as the user does (which saves the settings) and drops it. The shared
    ''' scanning notice of M_NG_Global, which lives inside it, is kept for the next window.
    ''' </summary>
    Public Sub CloseMain()
        Dim Window As Main = Multi_NGx.My.MyProject.Forms.m_Main
        If Window Is Nothing Then Exit Sub
        For Each Notice In Window.Controls.OfType(Of Announcement)().ToList()
            Window.Controls.Remove(Notice)
        Next
        Window.Close()
        Multi_NGx.My.MyProject.Forms.Main = Nothing
    End Sub

    ''' <summary>
    ''' The grid cell with the given index (row by row, from 0), found by its channel numbers.
    ''' </summary>
    Public Function Cell(Window As Main, Index As Integer) As PSupply
        Return Window.Controls.OfType(Of PSupply)().Single(Function(p) p.ChannelDisplay(0).CellNumber = 2 * Index + 1)
    End Function

    Public Function Cells(Window As Main) As List(Of PSupply)
        Return Window.Controls.OfType(Of PSupply)().OrderBy(Function(p) p.ChannelDisplay(0).CellNumber).ToList()
    End Function

End Module

''' <summary>
''' Builds settings files in the program's own format.
''' </summary>
Public Module SettingsText

    ''' <summary>
    ''' The lines after the cells: no shared resources, then the flags and start actions in the
    ''' order SaveSettings writes them (Outputs Digital I/O Synchronization first, BMS path last).
    ''' </summary>
    Private Const NoStartActions As String = "0|0|0|0|0|0|0||0|3.8|0|1|0|0|0|1|0|"

    ''' <summary>
    ''' A grid of Columns x Rows two-channel cells, cell i with resource Resources(i) (or none),
    ''' 5 V and 1 A set on each channel, showing its channels, and no start actions.
    ''' </summary>
    Public Function Grid(Columns As Integer, Rows As Integer, Resources As String()) As String
        Dim Lines As New List(Of String) From {"RS_MultiNGx_SETUP", Columns.ToString, Rows.ToString}
        For i As Integer = 0 To Columns * Rows - 1
            Lines.AddRange({"0", If(i < Resources.Length, Resources(i), ""), "2", "5", "1", "5", "1", "1", "0"})
        Next
        Lines.AddRange(NoStartActions.Split("|"c))
        Return String.Join(vbCrLf, Lines) & vbCrLf
    End Function

End Module

Public Module Mouse

    ''' <summary>
    ''' A click on a control that has no PerformClick, such as a label.
    ''' </summary>
    Public Sub Click(Target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A typed character, delivered to the control that has the focus as Windows Forms delivers
    ''' it (WM_CHAR through the control's key message processing).
    ''' </summary>
    Public Sub Type(Focused As Control, Key As Char)
        Dim Message = Windows.Forms.Message.Create(Focused.Handle, &H102, New IntPtr(AscW(Key)), IntPtr.Zero)
        GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Focused, {Message})
    End Sub

End Module
