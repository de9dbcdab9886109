''' <summary>
''' Edits one user account. PopulateData fills the controls, either with defaults for a new account
''' or from User.Retrieve for an existing one. The OK button validates the fields, then SaveUser
''' copies them back onto the same User object and calls its Update. mintUserId is the key every
''' handler uses: for a new account it is replaced by the personnel id chosen through the link
''' button, so the account shares that record's id. UserModified becomes True only after a
''' successful save and is reset to False on a failed save or Cancel. PopulateData must run before
''' the form is shown, because it sets the new-record flag and fills the access combo.
''' </summary>
Public Class frmVelvidexUserDetails

    ''' <summary>
    ''' One User instance serves the whole form, so SaveUser writes onto whatever Retrieve or Clear
    ''' last left in it.
    ''' </summary>
    Private User As New User(mbAccessDatabase, mstrConn)
    Private mbUserModified As Boolean = False
    ''' <summary>
    ''' Doubles as the linked personnel id; 0 means no link, and btnOKClick refuses to save in that
    ''' case.
    ''' </summary>
    Private mintUserId As Integer
    Private mbNewUser As Boolean

    Public Property UserModified() As Boolean
        Get
            UserModified = mbUserModified
        End Get
        Set(ByVal Value As Boolean)
            mbUserModified = Value
        End Set
    End Property

    Public Property NewUser() As Boolean
        Get
            NewUser = mbNewUser
        End Get
        Set(ByVal Value As Boolean)
            mbNewUser = Value
        End Set
    End Property

    Public Function PopulateData(ByVal intUserid As Integer, ByVal bNewRecord As Boolean)
        ' The combo is filled first so the SelectedValue assignments below can match an item in
        ' its list.
        PopulateStandardCombo(cboAccessLevel, "mntAccessLevel")
        mintUserId = intUserid
        mbNewUser = bNewRecord
        txtUserId.Text = mintUserId.ToString

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If bNewRecord = True Then
            User.Clear()
            Me.Text = "New User Details"
            btnPersonnelLink.Visible = True
            btnViewPerson.Visible = False
            chkRestricted.Checked = False
            chkDisabled.Checked = False
            cboAccessLevel.SelectedValue = 1
            ' A new account gets an editable, unmasked password box, whereas an existing account's
            ' password is masked and locked until Clear Password is pressed.
            txtPassword.Enabled = True
            txtPassword.PasswordChar = ""
        Else
            User.Retrieve(mintUserId, False)
            Dim strTemp As String
            With User
                txtUsername.Text = .UserName.ToString
                txtPassword.Text = .UserPassword.ToString
                strTemp = .PersonSurname.ToString
                txtSurname.Text = strTemp
                ' The personnel name is shown as surname then forenames, e.g. "Smith" and "Ann"
                ' give "Smith, Ann", and an empty forename leaves just "Smith".
                If .PersonForenames.ToString <> "" Then strTemp += ", " + .PersonForenames.ToString
                txtPersonnelName.Text = strTemp
                txtForenames.Text = .PersonForenames.ToString
                ' Only UserLevel 1 counts as restricted; any other value leaves the box unticked.
                chkRestricted.Checked = IIf(.UserLevel = 1, True, False)
                chkDisabled.Checked = .UserDisabled
                cboAccessLevel.SelectedValue = .UserAccess
                txtPassword.Enabled = False
                txtPassword.PasswordChar = "*"
                ' Access level 0 forces restricted off and locks the box, the same rule
                ' cboAccessLevelSelectionChangeCommitted applies later.
                If cboAccessLevel.SelectedValue = 0 Then
                    chkRestricted.Checked = False
                    chkRestricted.Enabled = False
                Else
                    chkRestricted.Enabled = True
                End If
            End With
            Me.Text = Trim(txtUsername.Text) + " - User Details"
            btnPersonnelLink.Visible = False
            ' Set Access is usable only while restricted is ticked; chkRestrictedCheckedChanged
            ' keeps this in step afterwards.
            btnSetAccess.Enabled = chkRestricted.Checked
            btnViewPerson.Visible = True
            'Disable controls for administrator
            If mintUserId = 1 Then
                txtUsername.Enabled = False
                chkDisabled.Enabled = False
                btnViewPerson.Enabled = False
                cboAccessLevel.Enabled = False
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Function
    Public Function ClearControl(ByVal UserId As Integer)
        ' Reloads the User for the given id but blanks only the three name boxes; every other
        ' control keeps its value.
        mintUserId = UserId
        User.Retrieve(mintUserId, False)
        With User
            txtPersonnelName.Text = ""
            txtSurname.Text = ""
            txtForenames.Text = ""
        End With
    End Function
    Private Sub btnOKClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Checks run in order (user name, then password, then personnel link) and the first
        ' failure exits without saving, e.g. user name "abc" fails the four-character rule.
        If txtUsername.Text = "" Then
            MsgBox("Please enter a user name for the user account.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            txtUsername.Focus()
            Exit Sub
        ElseIf Len(txtUsername.Text) < 4 Then
            MsgBox("Please enter a user name of at least four characters.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            Me.txtUsername.Focus()
            Exit Sub
        End If

        If txtPassword.Text = "" Then
            MsgBox("Please enter a password for the user account.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            ' Focus moves only if the box is enabled; an existing account's loaded password is
            ' still checked for length even while locked.
            If txtPassword.Enabled = True Then txtPassword.Focus()
            Exit Sub
        ElseIf Len(txtPassword.Text) < 6 Then
            MsgBox("Please enter a password of at least six characters.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            If txtPassword.Enabled = True Then txtPassword.Focus()
            Exit Sub
        ElseIf mintUserId = 0 Then
            MsgBox("A user account must be linked to a personnel record.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            If btnPersonnelLink.Visible = True Then btnPersonnelLink.Focus()
            Exit Sub
        End If

        ' On failure the form stays open for another try, and only a successful save closes it.
        If Not SaveUser() Then
            MsgBox("User details could not be updated.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
            mbUserModified = False
            Exit Sub
        Else
            mbUserModified = True
        End If

        Me.Close()

    End Sub
    Private Function SaveUser()

        ' Any runtime error in the copy or Update jumps to Err_1, which restores the cursor and
        ' returns False instead of raising.
        On Error GoTo Err_1

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With User
            .UserPassword = txtPassword.Text
            .UserName = txtUsername.Text
            .UserAccess = CInt(cboAccessLevel.SelectedValue)
            ' The checkboxes are stored as 1 or 0, matching how PopulateData reads UserLevel back.
            .UserLevel = IIf(chkRestricted.Checked = True, 1, 0)
            .UserDisabled = IIf(chkDisabled.Checked = True, 1, 0)
            ' Only a new record takes its id from mintUserId; an existing record keeps the UserId
            ' that Retrieve loaded.
            If mbNewUser = True Then
                .UserId = mintUserId
            End If

            If Not .Update(mintUserId, mbNewUser) Then
                MsgBox("Could not update User details.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
                SaveUser = False

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Function
            End If
        End With

        SaveUser = True

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Function

Err_1:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        SaveUser = False

        Exit Function

    End Function
    Private Sub btnCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Tells the caller through UserModified that nothing was saved.
        mbUserModified = False
    End Sub
  
    Private Sub btnClearPasswordClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearPassword.Click
        ' Unlocks and unmasks the box so a replacement can be typed, which btnOKClick then
        ' requires to be at least six characters.
        txtPassword.Text = ""
        txtPassword.Enabled = True
        txtPassword.PasswordChar = ""
        txtPassword.Focus()
    End Sub

    Private Sub btnPersonnelLinkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPersonnelLink.Click
        Dim frm As New frmPersonnelSelect
        Dim objPerson As New Person(mbAccessDatabase, mstrConn)

        On Error GoTo Err_1

        frm.ShowDialog()
        With frm
            ' ChangePersonnel gates the update, so closing the selector without a choice leaves
            ' the current link untouched.
            If .ChangePersonnel Then
                ' The chosen personnel id becomes the account key, and its names are loaded from a
                ' Person retrieved with that same id.
                mintUserId = .PersonnelId
                txtUserId.Text = mintUserId.ToString
                txtPersonnelName.Text = .PersonnelName.ToString
                objPerson.Retrieve(mintUserId, False)
                txtSurname.Text = objPerson.PersonSurname
                txtForenames.Text = objPerson.PersonForenames
            End If
        End With
        frm.Dispose()

        Exit Sub

' Errors restore the cursor and pass to ExceptionHandler instead of propagating.
Err_1:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Call ExceptionHandler()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Shared by the user name and password boxes, this accepts only ASCII digits 48–57, letters
    ''' 65–90 and 97–122, backspace 8 and code 1. Any other key is set to 0 and marked Handled so it
    ''' is dropped, e.g. "-" (45) falls to Case Else and never reaches the box.
    ''' </summary>
    Private Sub txtPasswordKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress, txtUsername.KeyPress
        Dim intKeyAscii As Integer = Asc(e.KeyChar)
        Select Case intKeyAscii
            Case 48 To 57
            Case 65 To 90
            Case 97 To 122
            Case 8 ' Backspace
            Case 1

            Case Else
                intKeyAscii = 0
        End Select
        If intKeyAscii = 0 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub btnSetAccessClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetAccess.Click
        ' The access dialog receives mintUserId, so it works on the account or personnel record
        ' currently linked.
        Dim frmVelvidexUserAccess As New frmVelvidexUserAccess(mintUserId)

        On Error GoTo Err_1

        frmVelvidexUserAccess.ShowDialog()
        With frmVelvidexUserAccess
        End With
        frmVelvidexUserAccess.Dispose()
        frmVelvidexUserAccess = Nothing

        Exit Sub

Err_1:
        ExceptionHandler()
    End Sub

    Private Sub btnViewPersonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewPerson.Click
        Dim frmPerson As New frmPersonnelDetails

        On Error GoTo Err_1

        With frmPerson
            ' Opens the personnel record for the linked id modally at a fixed screen position,
            ' then disposes it.
            .Location = New Point(250, 220)
            .PopulateData(mintUserId)
            .ShowDialog()
        End With
        frmPerson.Dispose()
        frmPerson = Nothing

        Exit Sub
Err_1:
        ExceptionHandler()

    End Sub

    Private Sub chkRestrictedCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRestricted.CheckedChanged
        ' Keeps Set Access enabled exactly while restricted is ticked.
        btnSetAccess.Enabled = Not (chkRestricted.Checked = False)
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, not for the programmatic SelectedValue
    ''' assignments, which is why PopulateData applies the level-0 rule itself.
    ''' </summary>
    Private Sub cboAccessLevelSelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccessLevel.SelectionChangeCommitted
        If cboAccessLevel.SelectedValue = 0 Then
            chkRestricted.Checked = False
            chkRestricted.Enabled = False
            btnSetAccess.Enabled = False
        Else
            chkRestricted.Enabled = True
        End If
    End Sub

    Private Sub chkDisabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisabled.Click

        ' For a checkbox, Click is raised after Checked toggles, so False here means the user is
        ' enabling the account.
        If chkDisabled.Checked = False Then
            ' The quota is checked only when mintLicenceUsers is nonzero. With 5 licences, a
            ' current count of 6 re-ticks Disabled and refuses, while a count of 5 allows the
            ' change.
            If Not mintLicenceUsers = 0 Then 'If we have a license
                If mintCurrentUsers >= (mintLicenceUsers + 1) Then
                    Dim Msg As String = "Cannot enable user as this will exceed your current user license quota."
                    Msg += vbCrLf + "Current license covers " + mintLicenceUsers.ToString + " active users."
                    MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
                    chkDisabled.Checked = True
                End If
            End If
        End If


    End Sub
End Class
