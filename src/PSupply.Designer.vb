<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PSupply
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
        Me.ConfigTabControl = New System.Windows.Forms.TabControl()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendSCPIScriptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Ch2Button = New System.Windows.Forms.Button()
        Me.Ch1Button = New System.Windows.Forms.Button()
        Me.OutputButton = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.IPButton = New System.Windows.Forms.Button()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.IDNQueryButton = New System.Windows.Forms.Button()
        Me.NGMStatusTextBox1 = New System.Windows.Forms.TextBox()
        Me.NGMIdentTextBox = New System.Windows.Forms.TextBox()
        Me.FindNGMButton = New System.Windows.Forms.Button()
        Me.NGMResourceComboBox = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.NGMScriptButton = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.NGMResponseTextBox = New System.Windows.Forms.TextBox()
        Me.NGMQueryErrorButton = New System.Windows.Forms.Button()
        Me.NGMSndQueryButton = New System.Windows.Forms.Button()
        Me.NGMSndCommandButton = New System.Windows.Forms.Button()
        Me.NGMCommandTextBox = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ConfigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigTabControl.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigTabControl
        '
        Me.ConfigTabControl.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ConfigTabControl.Controls.Add(Me.TabPage1)
        Me.ConfigTabControl.Controls.Add(Me.TabPage2)
        Me.ConfigTabControl.Controls.Add(Me.TabPage3)
        Me.ConfigTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfigTabControl.Location = New System.Drawing.Point(0, 0)
        Me.ConfigTabControl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ConfigTabControl.Name = "ConfigTabControl"
        Me.ConfigTabControl.SelectedIndex = 0
        Me.ConfigTabControl.Size = New System.Drawing.Size(401, 182)
        Me.ConfigTabControl.TabIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem, Me.ShowChannelsToolStripMenuItem, Me.SendSCPIScriptToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(187, 98)
        '
        'ShowChannelsToolStripMenuItem
        '
        Me.ShowChannelsToolStripMenuItem.Name = "ShowChannelsToolStripMenuItem"
        Me.ShowChannelsToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ShowChannelsToolStripMenuItem.Text = "Show Channels"
        '
        'SendSCPIScriptToolStripMenuItem
        '
        Me.SendSCPIScriptToolStripMenuItem.Name = "SendSCPIScriptToolStripMenuItem"
        Me.SendSCPIScriptToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SendSCPIScriptToolStripMenuItem.Text = "Send SCPI Script"
        '
        'TabPage1
        '
        Me.TabPage1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TabPage1.Controls.Add(Me.Ch2Button)
        Me.TabPage1.Controls.Add(Me.Ch1Button)
        Me.TabPage1.Controls.Add(Me.OutputButton)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(393, 153)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Output"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Ch2Button
        '
        Me.Ch2Button.BackColor = System.Drawing.Color.LightGray
        Me.Ch2Button.Location = New System.Drawing.Point(263, 84)
        Me.Ch2Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ch2Button.Name = "Ch2Button"
        Me.Ch2Button.Size = New System.Drawing.Size(100, 28)
        Me.Ch2Button.TabIndex = 2
        Me.Ch2Button.Text = "Ch2"
        Me.Ch2Button.UseVisualStyleBackColor = False
        '
        'Ch1Button
        '
        Me.Ch1Button.BackColor = System.Drawing.Color.LightGray
        Me.Ch1Button.Location = New System.Drawing.Point(143, 84)
        Me.Ch1Button.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Ch1Button.Name = "Ch1Button"
        Me.Ch1Button.Size = New System.Drawing.Size(100, 28)
        Me.Ch1Button.TabIndex = 1
        Me.Ch1Button.Text = "Ch1"
        Me.Ch1Button.UseVisualStyleBackColor = False
        '
        'OutputButton
        '
        Me.OutputButton.BackColor = System.Drawing.Color.LightGray
        Me.OutputButton.Location = New System.Drawing.Point(19, 84)
        Me.OutputButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OutputButton.Name = "OutputButton"
        Me.OutputButton.Size = New System.Drawing.Size(100, 28)
        Me.OutputButton.TabIndex = 0
        Me.OutputButton.Text = "Output"
        Me.OutputButton.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TabPage2.Controls.Add(Me.IPButton)
        Me.TabPage2.Controls.Add(Me.ConnectButton)
        Me.TabPage2.Controls.Add(Me.IDNQueryButton)
        Me.TabPage2.Controls.Add(Me.NGMStatusTextBox1)
        Me.TabPage2.Controls.Add(Me.NGMIdentTextBox)
        Me.TabPage2.Controls.Add(Me.FindNGMButton)
        Me.TabPage2.Controls.Add(Me.NGMResourceComboBox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(393, 153)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Remote"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'IPButton
        '
        Me.IPButton.Location = New System.Drawing.Point(119, 7)
        Me.IPButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.IPButton.Name = "IPButton"
        Me.IPButton.Size = New System.Drawing.Size(44, 28)
        Me.IPButton.TabIndex = 12
        Me.IPButton.Text = "IP"
        Me.IPButton.UseVisualStyleBackColor = True
        '
        'ConnectButton
        '
        Me.ConnectButton.Location = New System.Drawing.Point(171, 7)
        Me.ConnectButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ConnectButton.Name = "ConnectButton"
        Me.ConnectButton.Size = New System.Drawing.Size(100, 28)
        Me.ConnectButton.TabIndex = 11
        Me.ConnectButton.Text = "Connect"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'IDNQueryButton
        '
        Me.IDNQueryButton.Location = New System.Drawing.Point(279, 7)
        Me.IDNQueryButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.IDNQueryButton.Name = "IDNQueryButton"
        Me.IDNQueryButton.Size = New System.Drawing.Size(100, 28)
        Me.IDNQueryButton.TabIndex = 10
        Me.IDNQueryButton.Text = "*IDN?"
        Me.IDNQueryButton.UseVisualStyleBackColor = True
        '
        'NGMStatusTextBox1
        '
        Me.NGMStatusTextBox1.Location = New System.Drawing.Point(11, 116)
        Me.NGMStatusTextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMStatusTextBox1.Name = "NGMStatusTextBox1"
        Me.NGMStatusTextBox1.ReadOnly = True
        Me.NGMStatusTextBox1.Size = New System.Drawing.Size(367, 22)
        Me.NGMStatusTextBox1.TabIndex = 9
        '
        'NGMIdentTextBox
        '
        Me.NGMIdentTextBox.Location = New System.Drawing.Point(11, 76)
        Me.NGMIdentTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMIdentTextBox.Name = "NGMIdentTextBox"
        Me.NGMIdentTextBox.ReadOnly = True
        Me.NGMIdentTextBox.Size = New System.Drawing.Size(367, 22)
        Me.NGMIdentTextBox.TabIndex = 8
        '
        'FindNGMButton
        '
        Me.FindNGMButton.Location = New System.Drawing.Point(11, 7)
        Me.FindNGMButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.FindNGMButton.Name = "FindNGMButton"
        Me.FindNGMButton.Size = New System.Drawing.Size(100, 28)
        Me.FindNGMButton.TabIndex = 3
        Me.FindNGMButton.Text = "Find"
        Me.FindNGMButton.UseVisualStyleBackColor = True
        '
        'NGMResourceComboBox
        '
        Me.NGMResourceComboBox.FormattingEnabled = True
        Me.NGMResourceComboBox.Location = New System.Drawing.Point(11, 41)
        Me.NGMResourceComboBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMResourceComboBox.Name = "NGMResourceComboBox"
        Me.NGMResourceComboBox.Size = New System.Drawing.Size(367, 24)
        Me.NGMResourceComboBox.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TabPage3.Controls.Add(Me.NGMScriptButton)
        Me.TabPage3.Controls.Add(Me.TextBox2)
        Me.TabPage3.Controls.Add(Me.NGMResponseTextBox)
        Me.TabPage3.Controls.Add(Me.NGMQueryErrorButton)
        Me.TabPage3.Controls.Add(Me.NGMSndQueryButton)
        Me.TabPage3.Controls.Add(Me.NGMSndCommandButton)
        Me.TabPage3.Controls.Add(Me.NGMCommandTextBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(393, 153)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Control"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'NGMScriptButton
        '
        Me.NGMScriptButton.Location = New System.Drawing.Point(293, 43)
        Me.NGMScriptButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMScriptButton.Name = "NGMScriptButton"
        Me.NGMScriptButton.Size = New System.Drawing.Size(88, 28)
        Me.NGMScriptButton.TabIndex = 14
        Me.NGMScriptButton.Text = "Script"
        Me.NGMScriptButton.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(5, 111)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(375, 22)
        Me.TextBox2.TabIndex = 13
        '
        'NGMResponseTextBox
        '
        Me.NGMResponseTextBox.Location = New System.Drawing.Point(5, 79)
        Me.NGMResponseTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMResponseTextBox.Name = "NGMResponseTextBox"
        Me.NGMResponseTextBox.ReadOnly = True
        Me.NGMResponseTextBox.Size = New System.Drawing.Size(375, 22)
        Me.NGMResponseTextBox.TabIndex = 12
        '
        'NGMQueryErrorButton
        '
        Me.NGMQueryErrorButton.Location = New System.Drawing.Point(197, 43)
        Me.NGMQueryErrorButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMQueryErrorButton.Name = "NGMQueryErrorButton"
        Me.NGMQueryErrorButton.Size = New System.Drawing.Size(88, 28)
        Me.NGMQueryErrorButton.TabIndex = 11
        Me.NGMQueryErrorButton.Text = "Syst:Err?"
        Me.NGMQueryErrorButton.UseVisualStyleBackColor = True
        '
        'NGMSndQueryButton
        '
        Me.NGMSndQueryButton.Location = New System.Drawing.Point(101, 43)
        Me.NGMSndQueryButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMSndQueryButton.Name = "NGMSndQueryButton"
        Me.NGMSndQueryButton.Size = New System.Drawing.Size(88, 28)
        Me.NGMSndQueryButton.TabIndex = 10
        Me.NGMSndQueryButton.Text = "Snd Query"
        Me.NGMSndQueryButton.UseVisualStyleBackColor = True
        '
        'NGMSndCommandButton
        '
        Me.NGMSndCommandButton.Location = New System.Drawing.Point(5, 43)
        Me.NGMSndCommandButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMSndCommandButton.Name = "NGMSndCommandButton"
        Me.NGMSndCommandButton.Size = New System.Drawing.Size(88, 28)
        Me.NGMSndCommandButton.TabIndex = 9
        Me.NGMSndCommandButton.Text = "Snd Cmd"
        Me.NGMSndCommandButton.UseVisualStyleBackColor = True
        '
        'NGMCommandTextBox
        '
        Me.NGMCommandTextBox.Location = New System.Drawing.Point(5, 11)
        Me.NGMCommandTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NGMCommandTextBox.Name = "NGMCommandTextBox"
        Me.NGMCommandTextBox.Size = New System.Drawing.Size(375, 22)
        Me.NGMCommandTextBox.TabIndex = 8
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ConfigureToolStripMenuItem
        '
        Me.ConfigureToolStripMenuItem.Name = "ConfigureToolStripMenuItem"
        Me.ConfigureToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ConfigureToolStripMenuItem.Text = "Configure"
        Me.ConfigureToolStripMenuItem.Visible = False
        '
        'PSupply
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(401, 182)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ControlBox = False
        Me.Controls.Add(Me.ConfigTabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "PSupply"
        Me.ConfigTabControl.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConfigTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Ch2Button As System.Windows.Forms.Button
    Friend WithEvents Ch1Button As System.Windows.Forms.Button
    Friend WithEvents OutputButton As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents NGMStatusTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents NGMIdentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FindNGMButton As System.Windows.Forms.Button
    Friend WithEvents NGMResourceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents NGMResponseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NGMQueryErrorButton As System.Windows.Forms.Button
    Friend WithEvents NGMSndQueryButton As System.Windows.Forms.Button
    Friend WithEvents NGMSndCommandButton As System.Windows.Forms.Button
    Friend WithEvents NGMCommandTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IDNQueryButton As System.Windows.Forms.Button
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents NGMScriptButton As System.Windows.Forms.Button
    Friend WithEvents SendSCPIScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IPButton As System.Windows.Forms.Button
    Friend WithEvents ConfigureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
