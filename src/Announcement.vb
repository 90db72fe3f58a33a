''' <summary>
''' A notice shown inside the main window while the program is busy, such as during the VISA bus
''' scan.
''' </summary>
Public Class Announcement

    Public Property InfoText() As String
        Get
            Return InfoLabel.Text
        End Get
        Set(ByVal value As String)
            InfoLabel.Text = value
        End Set
    End Property

End Class
