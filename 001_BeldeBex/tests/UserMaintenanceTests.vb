' User Maintenance, through the forms' own handlers, and the rules of start-up that it rests on.

Public Class UserMaintenanceTests
    Inherits UserMaintenanceFixture

    ''' <summary>
    ''' Joins every subitem of a row with "|", so a whole row can be compared as one string.
    ''' </summary>
    Private Shared Function RowTexts(ByVal lvw As ListView) As String()
        Return lvw.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub ListShowsEveryUserWithNamesAccessRestrictionAndDisabled()
        Using frm As New frmVelvidexUserMaintenance()
            ' The constructor alone loads the users, ordered by user name. The row with no linked
            ' person shows n/a. Access 2 shows as Read Only, level 1 as Restricted, and disabled 1
            ' as Yes.
            Assert.True(frm.UsersRetrieved)
            Assert.Equal({"abrown|Brown|Alice|Read Only|Restricted|Yes", "admin|n/a|n/a|Administrator|Unrestricted|No", "jsmith|Smith|John|General|Unrestricted|No"}, RowTexts(frm.lvwUserSelect))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClickSortsDescendingThenAscending()
        Using frm As New frmVelvidexUserMaintenance()
            frm.Show()
            ' Raises ColumnClick for column 1, the surname. On the first click the surnames sort
            ' descending, Smith, n/a, Brown. The second click reverses that order.
            Dim objClick As Action = Sub() CallPrivate(frm.lvwUserSelect, "OnColumnClick", New ColumnClickEventArgs(1))
            objClick()
            Assert.Equal({"jsmith", "admin", "abrown"}, frm.lvwUserSelect.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            objClick()
            Assert.Equal({"abrown", "admin", "jsmith"}, frm.lvwUserSelect.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ComparerOrdersNumbersAsNumbersDatesAsDatesAndTextAndLeavesCellsAsTheyWere()
        Dim objA As New ListViewItem({"9", "2024-01-02", "beta"})
        Dim objB As New ListViewItem({"10", "2023-12-10", "Alpha"})
        ' Column 0 compares as numbers, so 9 comes before 10; as text, "9" would come after "10".
        Assert.True(New ListViewItemComparer(0, SortOrder.Ascending).Compare(objA, objB) < 0)
        ' The third argument True compares column 1 as dates. The first item's date is the later
        ' one, so the result is positive.
        Assert.True(New ListViewItemComparer(1, SortOrder.Ascending, True).Compare(objA, objB) > 0)
        Assert.True(New ListViewItemComparer(2, SortOrder.Ascending).Compare(objA, objB) > 0)
        ' Descending flips the sign of the same text comparison.
        Assert.True(New ListViewItemComparer(2, SortOrder.Descending).Compare(objA, objB) < 0)
        ' The sort may compare an item with itself; the ranked cell gets its text back.
        Dim objC As New ListViewItem("Green")
        Assert.Equal(0, New ListViewItemComparer(0, SortOrder.Ascending, False, 1).Compare(objC, objC))
        Assert.Equal("Green", objC.Text)
    End Sub

    <Fact>
    Public Sub OpenEditAndSaveUpdatesUserAndWritesAudit()
        ' Captured inside the handler, so the access text loaded before the edit can be checked
        ' after the form closes.
        Dim strLoadedAccess As String = Nothing
        Dialogs.Answer(Of frmVelvidexUserDetails)(Sub(f)
                                                      strLoadedAccess = f.cboAccessLevel.Text
                                                      f.txtUsername.Text = "jsmith2"
                                                      ' Value 2 shows as Read Only in the updated row,
                                                      ' while the loaded value showed as General.
                                                      f.cboAccessLevel.SelectedValue = 2
                                                      f.btnOK.PerformClick()
                                                  End Sub)
        Using frm As New frmVelvidexUserMaintenance()
            frm.Show()
            ' Index 2 is user 2 in the list's user-name order.
            frm.lvwUserSelect.Items(2).Selected = True
            frm.mnuOpen.PerformClick()
            ' The edited row is rewritten in place and keeps its index.
            Assert.Equal("jsmith2|Smith|John|Read Only|Unrestricted|No", RowTexts(frm.lvwUserSelect)(2))
        End Using
        Assert.Equal("General", strLoadedAccess)
        Assert.Equal("jsmith2", Database.Scalar("SELECT mntUserName FROM mntUser WHERE mntUserId = 2"))
        Assert.Equal(2, Rows("SELECT mntUserAccess FROM mntUser WHERE mntUserId = 2"))
        Assert.Equal(1, Rows("SELECT COUNT(*) FROM mntAuditTrail WHERE mntAuditTable = 'mntUser' AND mntAuditItemID = 2 AND mntAuditAction = 'U'"))
    End Sub

    <Fact>
    Public Sub DetailsRefuseShortUsernameAndPasswordAndKeepLettersAndDigitsOnly()
        Using frm As New frmVelvidexUserDetails()
            ' Loads user 2 into the form without going through the maintenance list.
            frm.PopulateData(2, False)
            frm.Show()
            ' A three-character name is refused with the first message; four is the minimum.
            frm.txtUsername.Text = "abc"
            frm.btnOK.PerformClick()
            frm.txtUsername.Text = "jsmith"
            ' Clear Password empties the box. The five-character password after it is refused with
            ' the second message.
            frm.btnClearPassword.PerformClick()
            Assert.Equal("", frm.txtPassword.Text)
            frm.txtPassword.Text = "abc12"
            frm.btnOK.PerformClick()
            ' The key-press handler is called directly. Handled = True means the hyphen is not
            ' typed into the box.
            Dim e As New KeyPressEventArgs("-"c)
            CallPrivate(frm, "txtPasswordKeyPress", frm.txtPassword, e)
            Assert.True(e.Handled)
        End Using
        Assert.Equal({"Please enter a user name of at least four characters.", "Please enter a password of at least six characters."}, Dialogs.Messages)
        ' Both OKs were refused, so the stored password is still the seeded one.
        Assert.Equal("secret1", Database.Scalar("SELECT mntUserPassword FROM mntUser WHERE mntUserId = 2"))
    End Sub

    <Fact>
    Public Sub NewUserLinkedToPersonIsSavedAndListed()
        ' The two answers chain. New opens the details form, and its Personnel Link button opens
        ' the select form, which picks person 4.
        Dialogs.Answer(Of frmPersonnelSelect)(Sub(f)
                                                  f.lvwPersonnelSelect.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("Young")).Selected = True
                                                  f.btnOK.PerformClick()
                                              End Sub)
        Dialogs.Answer(Of frmVelvidexUserDetails)(Sub(f)
                                                      f.btnPersonnelLink.PerformClick()
                                                      f.txtUsername.Text = "zyoung"
                                                      f.txtPassword.Text = "secret4"
                                                      f.btnOK.PerformClick()
                                                  End Sub)
        Using frm As New frmVelvidexUserMaintenance()
            frm.mnuNew.PerformClick()
            ' The new user is added as the fourth row. Its Tag is "4", the id of the linked
            ' person.
            Assert.Equal("zyoung", frm.lvwUserSelect.Items(3).Text)
            Assert.Equal("4", frm.lvwUserSelect.Items(3).Tag)
            Assert.Equal({"Young", "Zoe"}, {frm.lvwUserSelect.Items(3).SubItems(1).Text, frm.lvwUserSelect.Items(3).SubItems(2).Text})
        End Using
        Assert.Equal("zyoung", Database.Scalar("SELECT mntUserName FROM mntUser WHERE mntUserId = 4"))
        ' A new user gets access 1 unless the form changes it.
        Assert.Equal(1, Rows("SELECT mntUserAccess FROM mntUser WHERE mntUserId = 4"))
        Assert.Equal(1, Rows("SELECT COUNT(*) FROM mntAuditTrail WHERE mntAuditTable = 'mntUser' AND mntAuditItemID = 4 AND mntAuditAction = 'A'"))
    End Sub

    <Fact>
    Public Sub NewUserRefusedWhenLicenceQuotaIsReached()
        ' A licence for one user is already used up, so New refuses with the message.
        Velvidex.mintLicenceUsers = 1
        Using frm As New frmVelvidexUserMaintenance()
            frm.Show()
            frm.btnUserNew.PerformClick()
        End Using
        Assert.StartsWith("Cannot create a new user", Dialogs.Messages.Single())
    End Sub

    <Fact>
    Public Sub DisabledTickDisablesAndEnablesWithinTheLicenceQuota()
        Using frm As New frmVelvidexUserDetails()
            ' User 3 is stored as disabled, so a click on the tick would enable it.
            frm.PopulateData(3, False)
            frm.Show()
            Velvidex.mintLicenceUsers = 1
            Velvidex.mintCurrentUsers = 2
            ' Raises the click as a mouse would. With 2 current users against a licence of 1,
            ' enabling is refused and the box stays ticked.
            CallPrivate(frm.chkDisabled, "OnClick", EventArgs.Empty)
            Assert.True(frm.chkDisabled.Checked)
            Assert.StartsWith("Cannot enable user", Dialogs.Messages.Single())
            Velvidex.mintCurrentUsers = 1
            ' At 1 current user against 1 licensed, enabling is allowed.
            CallPrivate(frm.chkDisabled, "OnClick", EventArgs.Empty)
            Assert.False(frm.chkDisabled.Checked)
            frm.btnOK.PerformClick()
        End Using
        Assert.Equal(0, Rows("SELECT mntUserDisabled FROM mntUser WHERE mntUserId = 3"))
    End Sub

    <Fact>
    Public Sub AccessTicksAreSavedAndTickedAgainOnReopening()
        ' Tags of every ticked node anywhere in the tree, sorted so they can be compared as a
        ' list.
        Dim objTicked As Func(Of frmVelvidexUserAccess, String()) = Function(f) AllNodes(f.tvwStructure.Nodes).Where(Function(n) n.Checked).Select(Function(n) CStr(n.Tag)).OrderBy(Function(s) s).ToArray()
        Using frm As New frmVelvidexUserDetails()
            frm.PopulateData(3, False)
            frm.Show()
            ' The access button is shown and enabled for user 3, whose level 1 is Restricted.
            Assert.True(frm.btnSetAccess.Visible And frm.btnSetAccess.Enabled And frm.chkRestricted.Visible)
            Dialogs.Answer(Of frmVelvidexUserAccess)(Sub(f)
                                                         For Each objNode As TreeNode In AllNodes(f.tvwStructure.Nodes)
                                                             ' Tags are a type prefix plus the row's id, such as
                                                             ' PI2 for the initiative with project id 2.
                                                             If {"OR2", "PG1", "PJ1", "PI2"}.Contains(CStr(objNode.Tag)) Then objNode.Checked = True
                                                         Next
                                                         f.btnOK.PerformClick()
                                                     End Sub)
            frm.btnSetAccess.PerformClick()
        End Using
        ' Four nodes were ticked but five rows are saved. Reopening shows OR1 ticked too.
        Assert.Equal(5, Rows("SELECT COUNT(*) FROM mntUserAccess WHERE mntUserId = 3"))
        ' The initiative is stored with type INI and its project id.
        Assert.Equal(1, Rows("SELECT COUNT(*) FROM mntUserAccess WHERE mntUserId = 3 AND mntUserAccessType = 'INI' AND mntUserAccessItemId = 2"))
        ' This constructor loads user 3's saved access and ticks the matching nodes.
        Using frm As New frmVelvidexUserAccess(3)
            Assert.Equal({"OR1", "OR2", "PG1", "PI2", "PJ1"}, objTicked(frm))
        End Using
    End Sub

    Private Shared Function AllNodes(ByVal objNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Flattens the tree depth-first, each node before its children, at every level.
        Return objNodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    <Fact>
    Public Sub LoginDialogRequiresUsernameAndStoresNameAndPassword()
        Using frm As New frmVelvidexUserLogin()
            frm.Show()
            ' An empty name is refused with the message and nothing is stored.
            frm.btnOK.PerformClick()
            Assert.Equal({"Please enter a username for the application."}, Dialogs.Messages)
            frm.txtUsername.Text = "jsmith"
            frm.txtPassword.Text = "secret1"
            frm.btnOK.PerformClick()
        End Using
        ' The second OK copies the name and password into the globals.
        Assert.Equal("jsmith", Velvidex.mstrCurrentUserName)
        Assert.Equal("secret1", Velvidex.mstrCurrentPassword)
    End Sub

    <Fact>
    Public Sub CheckUserTableAdmitsOnlyAnEnabledAdministratorWithItsPassword()
        ' An administrator, access 0, who is disabled, giving the second refusal.
        Database.Scalar("INSERT INTO mntUser (mntUserId, mntUserName, mntUserPassword, mntUserAccess, mntUserLevel, mntUserDisabled) VALUES (5, 'oldadmin', 'secret5', 0, 0, 1)")
        ' Sets the globals that start-up fills and then runs the check. Each case gives either an
        ' id or a name, with the other left empty.
        Dim objCheck As Func(Of String, String, String, Boolean) = Function(strId, strName, strPassword)
                                                                        Velvidex.mstrCurrentUserId = strId
                                                                        Velvidex.mstrCurrentUserName = strName
                                                                        Velvidex.mstrCurrentPassword = strPassword
                                                                        Return CBool(CallPrivate(MainModule, "CheckUserTable"))
                                                                    End Function
        ' In order: a user who is not an administrator, the disabled administrator, a wrong
        ' password, an unknown id and an unknown name. Each gives one message.
        Assert.False(objCheck("2", "", "secret1"))
        Assert.False(objCheck("5", "", "secret5"))
        Assert.False(objCheck("1", "", "wrong"))
        Assert.False(objCheck("9", "", "x"))
        Assert.False(objCheck("", "nobody", "x"))
        Assert.Equal({"User must have welleRio administrator privileges to access the User Maintenance module.", "User account has been disabled.", "Incorrect password details entered.", "Unrecognised user details entered.", "Unrecognised user details entered."}, Dialogs.Messages)
        ' Cleared so the next assert shows the check itself fills in UserID.
        Velvidex.VelvidexUser.UserID = Nothing
        ' A lookup by name alone fills the id global with 1 as well.
        Assert.True(objCheck("", "admin", "welleRio1"))
        Assert.Equal("1", Velvidex.mstrCurrentUserId)
        Assert.Equal("1", Velvidex.VelvidexUser.UserID)
    End Sub

    <Fact>
    Public Sub CommandLineGivesUserAndPasswordOnlyWithPwd()
        ' The command line is process-wide, so the real arguments are restored in Finally.
        Dim strOriginal() As String = Environment.GetCommandLineArgs().Skip(1).ToArray()
        Try
            ' With both /user= and /pwd= the function returns True and copies the values.
            SetCommandLine("/user=7", "/pwd=secret7")
            Assert.True(CBool(CallPrivate(MainModule, "GetCommandLineDetails")))
            Assert.Equal({"7", "secret7"}, {Velvidex.mstrCurrentUserId, Velvidex.mstrCurrentPassword})
            SetCommandLine("/user=8")
            ' /user= without /pwd= returns False.
            Assert.False(CBool(CallPrivate(MainModule, "GetCommandLineDetails")))
        Finally
            SetCommandLine(strOriginal)
        End Try
    End Sub

End Class
