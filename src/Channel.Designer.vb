<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Channel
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ChannelLabel = New System.Windows.Forms.Label()
        Me.CellLabel = New System.Windows.Forms.Label()
        Me.MVoltLabel = New System.Windows.Forms.Label()
        Me.MAmpLabel = New System.Windows.Forms.Label()
        Me.SVoltLabel = New System.Windows.Forms.Label()
        Me.SAmpLabel = New System.Windows.Forms.Label()
        Me.ModeLabel = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConfigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendSCPIScriptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChannelLabel
        '
        Me.ChannelLabel.Font = New System.Drawing.Font("Leelawadee UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChannelLabel.Location = New System.Drawing.Point(4, 2)
        Me.ChannelLabel.Name = "ChannelLabel"
        Me.ChannelLabel.Size = New System.Drawing.Size(90, 22)
        Me.ChannelLabel.Text = "Ch1"
        '
        'CellLabel
        '
        Me.CellLabel.Font = New System.Drawing.Font("Leelawadee UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CellLabel.Location = New System.Drawing.Point(96, 2)
        Me.CellLabel.Name = "CellLabel"
        Me.CellLabel.Size = New System.Drawing.Size(100, 22)
        Me.CellLabel.Text = "Cell 0"
        Me.CellLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MVoltLabel
        '
        Me.MVoltLabel.Font = New System.Drawing.Font("Leelawadee UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MVoltLabel.Location = New System.Drawing.Point(4, 24)
        Me.MVoltLabel.Name = "MVoltLabel"
        Me.MVoltLabel.Size = New System.Drawing.Size(192, 34)
        Me.MVoltLabel.Text = "0.000 V"
        Me.MVoltLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MAmpLabel
        '
        Me.MAmpLabel.Font = New System.Drawing.Font("Leelawadee UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAmpLabel.Location = New System.Drawing.Point(4, 58)
        Me.MAmpLabel.Name = "MAmpLabel"
        Me.MAmpLabel.Size = New System.Drawing.Size(192, 34)
        Me.MAmpLabel.Text = "0.000 A"
        Me.MAmpLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SVoltLabel
        '
        Me.SVoltLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SVoltLabel.Font = New System.Drawing.Font("Leelawadee UI", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SVoltLabel.Location = New System.Drawing.Point(4, 94)
        Me.SVoltLabel.Name = "SVoltLabel"
        Me.SVoltLabel.Size = New System.Drawing.Size(124, 24)
        Me.SVoltLabel.Text = "Set 0.000 V"
        '
        'SAmpLabel
        '
        Me.SAmpLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SAmpLabel.Font = New System.Drawing.Font("Leelawadee UI", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SAmpLabel.Location = New System.Drawing.Point(4, 120)
        Me.SAmpLabel.Name = "SAmpLabel"
        Me.SAmpLabel.Size = New System.Drawing.Size(124, 24)
        Me.SAmpLabel.Text = "Set 0.000 A"
        '
        'ModeLabel
        '
        Me.ModeLabel.Font = New System.Drawing.Font("Leelawadee UI", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModeLabel.ForeColor = System.Drawing.Color.LightGray
        Me.ModeLabel.Location = New System.Drawing.Point(130, 94)
        Me.ModeLabel.Name = "ModeLabel"
        Me.ModeLabel.Size = New System.Drawing.Size(66, 50)
        Me.ModeLabel.Text = "Off"
        Me.ModeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem, Me.SendSCPIScriptToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(187, 52)
        '
        'ConfigureToolStripMenuItem
        '
        Me.ConfigureToolStripMenuItem.Name = "ConfigureToolStripMenuItem"
        Me.ConfigureToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.ConfigureToolStripMenuItem.Text = "Configure"
        '
        'SendSCPIScriptToolStripMenuItem
        '
        Me.SendSCPIScriptToolStripMenuItem.Name = "SendSCPIScriptToolStripMenuItem"
        Me.SendSCPIScriptToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SendSCPIScriptToolStripMenuItem.Text = "Send SCPI Script"
        '
        'Channel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(200, 182)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.ChannelLabel)
        Me.Controls.Add(Me.CellLabel)
        Me.Controls.Add(Me.MVoltLabel)
        Me.Controls.Add(Me.MAmpLabel)
        Me.Controls.Add(Me.SVoltLabel)
        Me.Controls.Add(Me.SAmpLabel)
        Me.Controls.Add(Me.ModeLabel)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Channel"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChannelLabel As System.Windows.Forms.Label
    Friend WithEvents CellLabel As System.Windows.Forms.Label
    Friend WithEvents MVoltLabel As System.Windows.Forms.Label
    Friend WithEvents MAmpLabel As System.Windows.Forms.Label
    Friend WithEvents SVoltLabel As System.Windows.Forms.Label
    Friend WithEvents SAmpLabel As System.Windows.Forms.Label
    Friend WithEvents ModeLabel As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConfigureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendSCPIScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
