''' <summary>
''' Login form: OK refuses an empty username, otherwise copies both boxes into mstrUserName and
''' mstrPassword and closes; Cancel blanks both values.
''' </summary>
Public Class frmWelleRioLogin

    Private Sub btnOKClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Simplify the login procedure
        'Populate message box with text (to allow for 'mstrMessageCaption').
        If txtUsername.Text = "" Then
            MsgBox("Please enter a username for the application.", MsgBoxStyle.Information, mstrMessageCaption)
            txtUsername.Focus()
            ' Leaving here keeps the form open with nothing stored, so the user can retry.
            Exit Sub
        End If
        mstrUserName = txtUsername.Text
        ' The password is stored even when empty; only the username is checked.
        mstrPassword = txtPassword.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mstrUserName = ""
        mstrPassword = ""
    End Sub


End Class
