' Selecting a personnel record for a user, and adding or editing personnel.

Public Class PersonnelTests
    Inherits UserMaintenanceFixture

    <Fact>
    Public Sub SelectRefusesAPersonWhoAlreadyHasAUser()
        Using frm As New frmPersonnelSelect()
            frm.Show()
            ' Person 2 is already linked to user 2. OK refuses the choice, leaves ChangePersonnel
            ' False and shows the one message asserted at the end.
            frm.lvwPersonnelSelect.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Smith, John").Selected = True
            frm.btnOK.PerformClick()
            Assert.False(frm.ChangePersonnel)
            ' Person 4 has no user, so the choice is accepted and PersonnelId carries that id.
            frm.lvwPersonnelSelect.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Young, Zoe").Selected = True
            frm.btnOK.PerformClick()
            Assert.True(frm.ChangePersonnel)
            Assert.Equal(4, frm.PersonnelId)
        End Using
        Assert.Equal({"A user account has already been configured for this personnel record."}, Dialogs.Messages)
    End Sub

    <Fact>
    Public Sub AddedPersonGetsItsIdentityAndEditsAreSaved()
        ' This answer fills the details form for the Add button. The new person gets the next id,
        ' 5, after the four existing persons.
        Dialogs.Answer(Of frmPersonnelDetails)(Sub(f)
                                                   f.txtSurname.Text = "Green"
                                                   f.txtForenames.Text = "Tom"
                                                   f.ntxStandardRate.Text = "1234.5"
                                                   ' Raises the rate box's Validating directly, as
                                                   ' leaving the box would, so its own validation runs
                                                   ' before OK reads the value.
                                                   CallPrivate(f.ntxStandardRate, "OnValidating", New ComponentModel.CancelEventArgs())
                                                   f.btnOK.PerformClick()
                                               End Sub)
        Using frm As New frmPersonnelSelect()
            frm.Show()
            frm.btnPersonnelAdd.PerformClick()
            Dim objAdded As ListViewItem = frm.lvwPersonnelSelect.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Green, Tom")
            ' The list item's Tag holds the person id as a string.
            Assert.Equal("5", objAdded.Tag)

            ' A second answer is queued for the details form that Edit opens.
            Dialogs.Answer(Of frmPersonnelDetails)(Sub(f)
                                                       f.txtDepartment.Text = "Estates"
                                                       f.btnOK.PerformClick()
                                                   End Sub)
            ' The retired flag is set outside the form, between add and edit. The later check that
            ' it is still 1 shows the edit save leaves that column alone.
            Database.Scalar("UPDATE mntPersonnel SET mntPersonRetired = 1 WHERE mntPersonId = 5")
            objAdded.Selected = True
            frm.btnPersonnelEdit.PerformClick()
            Assert.Equal("Estates", objAdded.SubItems(1).Text)
        End Using
        Assert.Equal(1234.5D, CDec(Database.Scalar("SELECT mntPersonInternalRate FROM mntPersonnel WHERE mntPersonId = 5")))
        Assert.Equal("Estates", Database.Scalar("SELECT mntPersonDepartment FROM mntPersonnel WHERE mntPersonId = 5"))
        Assert.Equal(1, Rows("SELECT mntPersonRetired FROM mntPersonnel WHERE mntPersonId = 5"))
        ' The modifying user is 1, the current user id the fixture sets.
        Assert.Equal(1, Rows("SELECT mntPersonModifiedBy FROM mntPersonnel WHERE mntPersonId = 5"))
        ' Two audit rows by user 1: one for the add and one for the edit.
        Assert.Equal(2, Rows("SELECT COUNT(*) FROM mntAuditTrail WHERE mntAuditTable = 'mntPersonnel' AND mntAuditUserId = 1"))
        Assert.Empty(Dialogs.Messages)
    End Sub

End Class
