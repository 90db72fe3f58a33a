''' <summary>
''' Asks for one line of text, such as a LAN address in the connection dialog.
''' </summary>
Public Class Form2

    Public Property Textstring() As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property

End Class
