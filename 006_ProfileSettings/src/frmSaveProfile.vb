''' <summary>
''' Asks for the name and description of a new custom profile. OK with a name points the owner at
''' that profile's file in its custom profile folder and marks the profile as created.
''' </summary>
Public Class frmSaveProfile
    Inherits Form

    Friend WithEvents tbxProfileName As New TextBox With {.Location = New Point(100, 12), .Size = New Size(230, 20)}
    Friend WithEvents tbxProfileDescription As New TextBox With {.Location = New Point(100, 40), .Size = New Size(230, 20)}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Location = New Point(174, 72)}
    ''' <summary>
    ''' Set once in the constructor: this is the settings form that receives the new profile's file
    ''' path and the created flag when OK succeeds.
    ''' </summary>
    Private ReadOnly _owner As frmProfileSettings

    Public Sub New(ByVal owner As frmProfileSettings)
        _owner = owner
        ' Cancel needs no handler, because its DialogResult closes the modal dialog with Cancel.
        ' Setting it as CancelButton below also maps Escape to it.
        Dim btnCancel As New Button With {.Text = "Cancel", .Location = New Point(255, 72), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {New Label With {.Text = "Name:", .Location = New Point(12, 15), .AutoSize = True}, tbxProfileName,
                                         New Label With {.Text = "Description:", .Location = New Point(12, 43), .AutoSize = True}, tbxProfileDescription, btnOk, btnCancel})
        Text = "Save Profile"
        ClientSize = New Size(342, 107)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ' Enter clicks btnOk, so the empty-name check applies to the keyboard as well.
        AcceptButton = btnOk
        CancelButton = btnCancel
    End Sub

    Private Sub OnOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' A name of only spaces counts as empty. Focus goes back to the box, and the dialog stays
        ' open with no result.
        If tbxProfileName.Text.Trim() = "" Then
            tbxProfileName.Focus()
            Return
        End If
        ' The path is built from the untrimmed name plus New_x264Profile, under the owner's
        ' CustomProfileLocation.
        _owner.CustomProfileFullName = System.IO.Path.Combine(_owner.CustomProfileLocation, tbxProfileName.Text & New_x264Profile)
        _owner.isNewProfileCreated = True
        ' Setting DialogResult closes the modal dialog and returns OK to the caller.
        DialogResult = DialogResult.OK
    End Sub
End Class
