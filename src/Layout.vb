''' <summary>
''' Exposes a column count and a row count, each stored in its own numeric up-down control, whose
''' setters ignore values outside the control's range and whose maximum setters accept only 1 to
''' 100.
''' </summary>
Public Class Layout
  Private _ChannelNumber As Byte = 0
  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
  End Sub

  Public Property ColumnCount As Byte
    Get
      Return CByte(ColumnNumericUpDown.Value)
    End Get
    Set(value As Byte)
      ' Out-of-range values are silently ignored rather than clamped, so a value below Minimum
      ' leaves the count unchanged.
      If value >= ColumnNumericUpDown.Minimum And value <= ColumnNumericUpDown.Maximum Then
        ColumnNumericUpDown.Value = value
      End If
    End Set
  End Property
  Public Property MaxColumnCount As Byte
    Get
      Return CByte(ColumnNumericUpDown.Maximum)
    End Get
    Set(value As Byte)
      If value > 0 And value <= 100 Then
        ' The current count is lowered before the maximum changes; for example, a count of 8
        ' becomes 5 when the maximum is set to 5.
        If ColumnNumericUpDown.Value > value Then
          ColumnNumericUpDown.Value = value
        End If
        ColumnNumericUpDown.Maximum = value
      End If
    End Set
  End Property
  Public Property RowCount As Byte
    Get
      Return CByte(RowNumericUpDown.Value)
    End Get
    Set(value As Byte)
      ' Same rule as ColumnCount: a value outside the range is dropped without error.
      If value >= RowNumericUpDown.Minimum And value <= RowNumericUpDown.Maximum Then
        RowNumericUpDown.Value = value
      End If
    End Set
  End Property
  Public Property MaxRowCount As Byte
    Get
      Return CByte(RowNumericUpDown.Maximum)
    End Get
    Set(value As Byte)
      ' Zero and values above 100 are rejected, leaving the old maximum in place.
      If value > 0 And value <= 100 Then
        If RowNumericUpDown.Value > value Then
          RowNumericUpDown.Value = value
        End If
        RowNumericUpDown.Maximum = value
      End If
    End Set
  End Property

End Class
