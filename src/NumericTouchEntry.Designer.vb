<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericTouchEntry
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
        Me.CaptionTextBox = New System.Windows.Forms.TextBox()
        Me.Digit7Button = New System.Windows.Forms.Button()
        Me.Digit8Button = New System.Windows.Forms.Button()
        Me.Digit9Button = New System.Windows.Forms.Button()
        Me.Digit4Button = New System.Windows.Forms.Button()
        Me.Digit5Button = New System.Windows.Forms.Button()
        Me.Digit6Button = New System.Windows.Forms.Button()
        Me.Digit1Button = New System.Windows.Forms.Button()
        Me.Digit2Button = New System.Windows.Forms.Button()
        Me.Digit3Button = New System.Windows.Forms.Button()
        Me.Digit0Button = New System.Windows.Forms.Button()
        Me.DigitDecButton = New System.Windows.Forms.Button()
        Me.RightArrowButton = New System.Windows.Forms.Button()
        Me.LeftArrowButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.MilliUnitButton = New System.Windows.Forms.Button()
        Me.UnitButton = New System.Windows.Forms.Button()
        Me.BackspaceButton = New System.Windows.Forms.Button()
        Me.ValueRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'CaptionTextBox
        '
        Me.CaptionTextBox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CaptionTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CaptionTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.CaptionTextBox.Font = New System.Drawing.Font("Leelawadee UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CaptionTextBox.Location = New System.Drawing.Point(0, 0)
        Me.CaptionTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptionTextBox.Name = "CaptionTextBox"
        Me.CaptionTextBox.Size = New System.Drawing.Size(401, 29)
        Me.CaptionTextBox.TabIndex = 0
        Me.CaptionTextBox.Text = "    Set Target Something for some Ch"
        '
        'Digit7Button
        '
        Me.Digit7Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit7Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit7Button.Location = New System.Drawing.Point(24, 95)
        Me.Digit7Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit7Button.Name = "Digit7Button"
        Me.Digit7Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit7Button.TabIndex = 2
        Me.Digit7Button.Text = "7"
        Me.Digit7Button.UseVisualStyleBackColor = False
        '
        'Digit8Button
        '
        Me.Digit8Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit8Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit8Button.Location = New System.Drawing.Point(99, 95)
        Me.Digit8Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit8Button.Name = "Digit8Button"
        Me.Digit8Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit8Button.TabIndex = 3
        Me.Digit8Button.Text = "8"
        Me.Digit8Button.UseVisualStyleBackColor = False
        '
        'Digit9Button
        '
        Me.Digit9Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit9Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit9Button.Location = New System.Drawing.Point(172, 95)
        Me.Digit9Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit9Button.Name = "Digit9Button"
        Me.Digit9Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit9Button.TabIndex = 4
        Me.Digit9Button.Text = "9"
        Me.Digit9Button.UseVisualStyleBackColor = False
        '
        'Digit4Button
        '
        Me.Digit4Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit4Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit4Button.Location = New System.Drawing.Point(24, 144)
        Me.Digit4Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit4Button.Name = "Digit4Button"
        Me.Digit4Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit4Button.TabIndex = 5
        Me.Digit4Button.Text = "4"
        Me.Digit4Button.UseVisualStyleBackColor = False
        '
        'Digit5Button
        '
        Me.Digit5Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit5Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit5Button.Location = New System.Drawing.Point(99, 144)
        Me.Digit5Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit5Button.Name = "Digit5Button"
        Me.Digit5Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit5Button.TabIndex = 6
        Me.Digit5Button.Text = "5"
        Me.Digit5Button.UseVisualStyleBackColor = False
        '
        'Digit6Button
        '
        Me.Digit6Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit6Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit6Button.Location = New System.Drawing.Point(172, 144)
        Me.Digit6Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit6Button.Name = "Digit6Button"
        Me.Digit6Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit6Button.TabIndex = 7
        Me.Digit6Button.Text = "6"
        Me.Digit6Button.UseVisualStyleBackColor = False
        '
        'Digit1Button
        '
        Me.Digit1Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit1Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit1Button.Location = New System.Drawing.Point(24, 194)
        Me.Digit1Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit1Button.Name = "Digit1Button"
        Me.Digit1Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit1Button.TabIndex = 8
        Me.Digit1Button.Text = "1"
        Me.Digit1Button.UseVisualStyleBackColor = False
        '
        'Digit2Button
        '
        Me.Digit2Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit2Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit2Button.Location = New System.Drawing.Point(99, 194)
        Me.Digit2Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit2Button.Name = "Digit2Button"
        Me.Digit2Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit2Button.TabIndex = 9
        Me.Digit2Button.Text = "2"
        Me.Digit2Button.UseVisualStyleBackColor = False
        '
        'Digit3Button
        '
        Me.Digit3Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit3Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit3Button.Location = New System.Drawing.Point(172, 194)
        Me.Digit3Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit3Button.Name = "Digit3Button"
        Me.Digit3Button.Size = New System.Drawing.Size(60, 39)
        Me.Digit3Button.TabIndex = 10
        Me.Digit3Button.Text = "3"
        Me.Digit3Button.UseVisualStyleBackColor = False
        '
        'Digit0Button
        '
        Me.Digit0Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Digit0Button.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Digit0Button.Location = New System.Drawing.Point(24, 244)
        Me.Digit0Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Digit0Button.Name = "Digit0Button"
        Me.Digit0Button.Size = New System.Drawing.Size(135, 39)
        Me.Digit0Button.TabIndex = 11
        Me.Digit0Button.Text = "0"
        Me.Digit0Button.UseVisualStyleBackColor = False
        '
        'DigitDecButton
        '
        Me.DigitDecButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.DigitDecButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DigitDecButton.Location = New System.Drawing.Point(172, 244)
        Me.DigitDecButton.Margin = New System.Windows.Forms.Padding(2)
        Me.DigitDecButton.Name = "DigitDecButton"
        Me.DigitDecButton.Size = New System.Drawing.Size(60, 39)
        Me.DigitDecButton.TabIndex = 12
        Me.DigitDecButton.Text = ChrW(&HF0FC)
        Me.DigitDecButton.UseVisualStyleBackColor = False
        '
        'RightArrowButton
        '
        Me.RightArrowButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.RightArrowButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightArrowButton.Location = New System.Drawing.Point(318, 45)
        Me.RightArrowButton.Margin = New System.Windows.Forms.Padding(2)
        Me.RightArrowButton.Name = "RightArrowButton"
        Me.RightArrowButton.Size = New System.Drawing.Size(60, 39)
        Me.RightArrowButton.TabIndex = 14
        Me.RightArrowButton.Text = ">"
        Me.RightArrowButton.UseVisualStyleBackColor = False
        '
        'LeftArrowButton
        '
        Me.LeftArrowButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LeftArrowButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftArrowButton.Location = New System.Drawing.Point(245, 45)
        Me.LeftArrowButton.Margin = New System.Windows.Forms.Padding(2)
        Me.LeftArrowButton.Name = "LeftArrowButton"
        Me.LeftArrowButton.Size = New System.Drawing.Size(60, 39)
        Me.LeftArrowButton.TabIndex = 13
        Me.LeftArrowButton.Text = "<"
        Me.LeftArrowButton.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.OkButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.ForeColor = System.Drawing.Color.Lime
        Me.OkButton.Location = New System.Drawing.Point(245, 244)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(2)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(135, 39)
        Me.OkButton.TabIndex = 15
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'MilliUnitButton
        '
        Me.MilliUnitButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.MilliUnitButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MilliUnitButton.Location = New System.Drawing.Point(245, 144)
        Me.MilliUnitButton.Margin = New System.Windows.Forms.Padding(2)
        Me.MilliUnitButton.Name = "MilliUnitButton"
        Me.MilliUnitButton.Size = New System.Drawing.Size(60, 39)
        Me.MilliUnitButton.TabIndex = 17
        Me.MilliUnitButton.Text = "m?"
        Me.MilliUnitButton.UseVisualStyleBackColor = False
        '
        'UnitButton
        '
        Me.UnitButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.UnitButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitButton.Location = New System.Drawing.Point(245, 95)
        Me.UnitButton.Margin = New System.Windows.Forms.Padding(2)
        Me.UnitButton.Name = "UnitButton"
        Me.UnitButton.Size = New System.Drawing.Size(60, 39)
        Me.UnitButton.TabIndex = 16
        Me.UnitButton.Text = "?"
        Me.UnitButton.UseVisualStyleBackColor = False
        '
        'BackspaceButton
        '
        Me.BackspaceButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.BackspaceButton.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackspaceButton.Location = New System.Drawing.Point(319, 95)
        Me.BackspaceButton.Margin = New System.Windows.Forms.Padding(2)
        Me.BackspaceButton.Name = "BackspaceButton"
        Me.BackspaceButton.Size = New System.Drawing.Size(60, 39)
        Me.BackspaceButton.TabIndex = 18
        Me.BackspaceButton.Text = "<X"
        Me.BackspaceButton.UseVisualStyleBackColor = False
        '
        'ValueRichTextBox
        '
        Me.ValueRichTextBox.BackColor = System.Drawing.SystemColors.InfoText
        Me.ValueRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValueRichTextBox.DetectUrls = False
        Me.ValueRichTextBox.Font = New System.Drawing.Font("Leelawadee UI", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueRichTextBox.ForeColor = System.Drawing.SystemColors.Window
        Me.ValueRichTextBox.Location = New System.Drawing.Point(24, 46)
        Me.ValueRichTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ValueRichTextBox.Multiline = False
        Me.ValueRichTextBox.Name = "ValueRichTextBox"
        Me.ValueRichTextBox.Size = New System.Drawing.Size(208, 40)
        Me.ValueRichTextBox.TabIndex = 19
        Me.ValueRichTextBox.Text = "  ?   "
        Me.ValueRichTextBox.WordWrap = False
        '
        'NumericTouchEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(401, 309)
        Me.ControlBox = False
        Me.Controls.Add(Me.ValueRichTextBox)
        Me.Controls.Add(Me.BackspaceButton)
        Me.Controls.Add(Me.MilliUnitButton)
        Me.Controls.Add(Me.UnitButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.RightArrowButton)
        Me.Controls.Add(Me.LeftArrowButton)
        Me.Controls.Add(Me.DigitDecButton)
        Me.Controls.Add(Me.Digit0Button)
        Me.Controls.Add(Me.Digit3Button)
        Me.Controls.Add(Me.Digit2Button)
        Me.Controls.Add(Me.Digit1Button)
        Me.Controls.Add(Me.Digit6Button)
        Me.Controls.Add(Me.Digit5Button)
        Me.Controls.Add(Me.Digit4Button)
        Me.Controls.Add(Me.Digit9Button)
        Me.Controls.Add(Me.Digit8Button)
        Me.Controls.Add(Me.Digit7Button)
        Me.Controls.Add(Me.CaptionTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "NumericTouchEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CaptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Digit7Button As System.Windows.Forms.Button
    Friend WithEvents Digit8Button As System.Windows.Forms.Button
    Friend WithEvents Digit9Button As System.Windows.Forms.Button
    Friend WithEvents Digit4Button As System.Windows.Forms.Button
    Friend WithEvents Digit5Button As System.Windows.Forms.Button
    Friend WithEvents Digit6Button As System.Windows.Forms.Button
    Friend WithEvents Digit1Button As System.Windows.Forms.Button
    Friend WithEvents Digit2Button As System.Windows.Forms.Button
    Friend WithEvents Digit3Button As System.Windows.Forms.Button
    Friend WithEvents Digit0Button As System.Windows.Forms.Button
    Friend WithEvents DigitDecButton As System.Windows.Forms.Button
    Friend WithEvents RightArrowButton As System.Windows.Forms.Button
    Friend WithEvents LeftArrowButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents MilliUnitButton As System.Windows.Forms.Button
    Friend WithEvents UnitButton As System.Windows.Forms.Button
    Friend WithEvents BackspaceButton As System.Windows.Forms.Button
    Friend WithEvents ValueRichTextBox As System.Windows.Forms.RichTextBox
End Class
