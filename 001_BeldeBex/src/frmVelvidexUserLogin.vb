''' <summary>
''' Stores a non-empty username and the password in variables declared outside this form, then
''' closes it; Cancel closes without changing them.
''' </summary>
Public Class frmVelvidexUserLogin

    Private Sub btnOKClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If txtUsername.Text = "" Then

            MsgBox("Please enter a username for the application.", MsgBoxStyle.Information, mstrMessageCaption)
            txtUsername.Focus()
            Exit Sub

        End If

        mstrCurrentUserName = txtUsername.Text
        ' Only the username is checked, so an empty password is stored as is.
        mstrCurrentPassword = txtPassword.Text

        Me.Close()

    End Sub

    Private Sub btnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

End Class
