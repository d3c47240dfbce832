Namespace Global.Tools
    ''' <summary>
    ''' Wraps the text box that the profile dialog hands it.
    ''' </summary>
    Public Class TextBoxWindow
        Private ReadOnly _textBox As TextBox

        Public Sub New(ByVal textBox As TextBox)
            _textBox = textBox
        End Sub
    End Class
End Namespace
