<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.DisplayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartupConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendSCPIScriptToAllNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrepareAllNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetVoltageOnAllNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetCurrentOnAllNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectAllAvailableNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputsMasterSlaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputsOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputsOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasurementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorOutputStateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowOutputControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowRemoteConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWorkingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LayoutToolStripMenuItem, Me.StartupConfigurationToolStripMenuItem, Me.LoadFromFileToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.SendSCPIScriptToAllNGxToolStripMenuItem, Me.PrepareAllNGxToolStripMenuItem, Me.SetVoltageOnAllNGxToolStripMenuItem, Me.SetCurrentOnAllNGxToolStripMenuItem, Me.ConnectAllAvailableNGxToolStripMenuItem, Me.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem, Me.OutputsMasterSlaveToolStripMenuItem, Me.OutputsOnToolStripMenuItem, Me.OutputsOffToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(59, 24)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'LayoutToolStripMenuItem
        '
        Me.LayoutToolStripMenuItem.Name = "LayoutToolStripMenuItem"
        Me.LayoutToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.LayoutToolStripMenuItem.Text = "Layout"
        '
        'StartupConfigurationToolStripMenuItem
        '
        Me.StartupConfigurationToolStripMenuItem.Name = "StartupConfigurationToolStripMenuItem"
        Me.StartupConfigurationToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.StartupConfigurationToolStripMenuItem.Text = "Startup Configuration"
        '
        'LoadFromFileToolStripMenuItem
        '
        Me.LoadFromFileToolStripMenuItem.Name = "LoadFromFileToolStripMenuItem"
        Me.LoadFromFileToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.LoadFromFileToolStripMenuItem.Text = "Load Settings from File"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.SaveAsToolStripMenuItem.Text = "Save Settings As ..."
        '
        'SendSCPIScriptToAllNGxToolStripMenuItem
        '
        Me.SendSCPIScriptToAllNGxToolStripMenuItem.Name = "SendSCPIScriptToAllNGxToolStripMenuItem"
        Me.SendSCPIScriptToAllNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.SendSCPIScriptToAllNGxToolStripMenuItem.Text = "Send SCPI Script to all NGx"
        '
        'PrepareAllNGxToolStripMenuItem
        '
        Me.PrepareAllNGxToolStripMenuItem.Name = "PrepareAllNGxToolStripMenuItem"
        Me.PrepareAllNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.PrepareAllNGxToolStripMenuItem.Text = "Prepare all NGx"
        Me.PrepareAllNGxToolStripMenuItem.Visible = False
        '
        'SetVoltageOnAllNGxToolStripMenuItem
        '
        Me.SetVoltageOnAllNGxToolStripMenuItem.Name = "SetVoltageOnAllNGxToolStripMenuItem"
        Me.SetVoltageOnAllNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.SetVoltageOnAllNGxToolStripMenuItem.Text = "Set Voltage on all NGx"
        '
        'SetCurrentOnAllNGxToolStripMenuItem
        '
        Me.SetCurrentOnAllNGxToolStripMenuItem.Name = "SetCurrentOnAllNGxToolStripMenuItem"
        Me.SetCurrentOnAllNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.SetCurrentOnAllNGxToolStripMenuItem.Text = "Set Current on all NGx"
        '
        'ConnectAllAvailableNGxToolStripMenuItem
        '
        Me.ConnectAllAvailableNGxToolStripMenuItem.Name = "ConnectAllAvailableNGxToolStripMenuItem"
        Me.ConnectAllAvailableNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.ConnectAllAvailableNGxToolStripMenuItem.Text = "Connect all available NGx"
        '
        'OutputsMasterSlaveToolStripMenuItem
        '
        Me.OutputsMasterSlaveToolStripMenuItem.Name = "OutputsMasterSlaveToolStripMenuItem"
        Me.OutputsMasterSlaveToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.OutputsMasterSlaveToolStripMenuItem.Text = "Outputs Digital I/O Synchronization"
        '
        'OutputsOnToolStripMenuItem
        '
        Me.OutputsOnToolStripMenuItem.Name = "OutputsOnToolStripMenuItem"
        Me.OutputsOnToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.OutputsOnToolStripMenuItem.Text = "Outputs On"
        '
        'OutputsOffToolStripMenuItem
        '
        Me.OutputsOffToolStripMenuItem.Name = "OutputsOffToolStripMenuItem"
        Me.OutputsOffToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.OutputsOffToolStripMenuItem.Text = "Outputs Off"
        '
        'MeasurementToolStripMenuItem
        '
        Me.MeasurementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartUpdateToolStripMenuItem, Me.StopUpdateToolStripMenuItem, Me.MonitorOutputStateToolStripMenuItem})
        Me.MeasurementToolStripMenuItem.Name = "MeasurementToolStripMenuItem"
        Me.MeasurementToolStripMenuItem.Size = New System.Drawing.Size(111, 24)
        Me.MeasurementToolStripMenuItem.Text = "Measurement"
        '
        'StartUpdateToolStripMenuItem
        '
        Me.StartUpdateToolStripMenuItem.Name = "StartUpdateToolStripMenuItem"
        Me.StartUpdateToolStripMenuItem.Size = New System.Drawing.Size(219, 24)
        Me.StartUpdateToolStripMenuItem.Text = "Start Update"
        '
        'StopUpdateToolStripMenuItem
        '
        Me.StopUpdateToolStripMenuItem.Name = "StopUpdateToolStripMenuItem"
        Me.StopUpdateToolStripMenuItem.Size = New System.Drawing.Size(219, 24)
        Me.StopUpdateToolStripMenuItem.Text = "Stop Update "
        '
        'MonitorOutputStateToolStripMenuItem
        '
        Me.MonitorOutputStateToolStripMenuItem.Checked = True
        Me.MonitorOutputStateToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MonitorOutputStateToolStripMenuItem.Name = "MonitorOutputStateToolStripMenuItem"
        Me.MonitorOutputStateToolStripMenuItem.Size = New System.Drawing.Size(219, 24)
        Me.MonitorOutputStateToolStripMenuItem.Text = "Monitor Output State"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowChannelsToolStripMenuItem, Me.ShowOutputControlToolStripMenuItem, Me.ShowRemoteConfigurationToolStripMenuItem, Me.ShowToolStripMenuItem, Me.OpenWorkingFolderToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ShowChannelsToolStripMenuItem
        '
        Me.ShowChannelsToolStripMenuItem.Name = "ShowChannelsToolStripMenuItem"
        Me.ShowChannelsToolStripMenuItem.Size = New System.Drawing.Size(265, 24)
        Me.ShowChannelsToolStripMenuItem.Text = "Show Channels"
        '
        'ShowOutputControlToolStripMenuItem
        '
        Me.ShowOutputControlToolStripMenuItem.Name = "ShowOutputControlToolStripMenuItem"
        Me.ShowOutputControlToolStripMenuItem.Size = New System.Drawing.Size(265, 24)
        Me.ShowOutputControlToolStripMenuItem.Text = "Show Output Control"
        '
        'ShowRemoteConfigurationToolStripMenuItem
        '
        Me.ShowRemoteConfigurationToolStripMenuItem.Name = "ShowRemoteConfigurationToolStripMenuItem"
        Me.ShowRemoteConfigurationToolStripMenuItem.Size = New System.Drawing.Size(265, 24)
        Me.ShowRemoteConfigurationToolStripMenuItem.Text = "Show Remote Configuration"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(265, 24)
        Me.ShowToolStripMenuItem.Text = "Show Control Tab"
        '
        'OpenWorkingFolderToolStripMenuItem
        '
        Me.OpenWorkingFolderToolStripMenuItem.Name = "OpenWorkingFolderToolStripMenuItem"
        Me.OpenWorkingFolderToolStripMenuItem.Size = New System.Drawing.Size(265, 24)
        Me.OpenWorkingFolderToolStripMenuItem.Text = "Open Working Folder"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem, Me.MeasurementToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(816, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'PrepareDigitalIOSyncOnAllNGxToolStripMenuItem
        '
        Me.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.Name = "PrepareDigitalIOSyncOnAllNGxToolStripMenuItem"
        Me.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.Size = New System.Drawing.Size(313, 24)
        Me.PrepareDigitalIOSyncOnAllNGxToolStripMenuItem.Text = "Prepare Digital I/O Sync. on all NGx"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 661)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(61, 51)
        Me.Name = "Main"
        Me.Text = "Multi NGM / NGL Control"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DisplayTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartupConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrepareAllNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetVoltageOnAllNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetCurrentOnAllNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectAllAvailableNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputsMasterSlaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputsOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputsOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeasurementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowOutputControlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowRemoteConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents LayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendSCPIScriptToAllNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenWorkingFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorOutputStateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrepareDigitalIOSyncOnAllNGxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
