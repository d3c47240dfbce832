Namespace Global.CustomMessageDialog
    ''' <summary>
    ''' The program's message dialog: shows a text with a caption, an icon and buttons over its
    ''' owner.
    ''' </summary>
    Public Class CustomMessageBox
        Inherits Form

        Public Overloads Function ShowDialog(ByVal text As String, ByVal caption As String, ByVal owner As IWin32Window, ByVal icon As MessageBoxIcon, ByVal buttons As MessageBoxButtons, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon, defaultButton)
        End Function
    End Class
End Namespace
