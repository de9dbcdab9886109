' The Outlook import dialog lists the contacts of the Outlook stand-in's contacts file, and
' Import Selected creates a person and a user for each, unless an e-mail address is already known.

Public Class OutlookImportTests
    Inherits UserMaintenanceFixture

    ''' <summary>
    ''' Each test instance gets its own temporary contacts file; xUnit builds a new instance per
    ''' test, so the constructor writes it and Dispose deletes it around every test.
    ''' </summary>
    Private ReadOnly mstrContacts As String = Path.GetTempFileName()

    Public Sub New()
        ' A header row and three contacts, separated by line feeds. The third contact's e-mail is
        ' the same one the fixture seeds for its first person, which is what the refusal test
        ' relies on.
        File.WriteAllText(mstrContacts, "FirstName,LastName,Email1Address" & vbLf & "Ada,Lovelace,ada@example.org" & vbLf & "Alan,Turing,alan@example.org" & vbLf & "Jon,Smith,john@example.org" & vbLf)
        ' The import dialog finds its contacts file through this variable. Dispose clears it so
        ' the path does not carry over into other test classes.
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS_FILE", mstrContacts)
    End Sub

    <Fact>
    Public Sub PopulateDataListsEachContactOfTheContactsFile()
        Using frmImport As New frmVelvidexUserOutlookImport()
            frmImport.PopulateData()
            Dim lvw As ListView = frmImport.lvwContactsSelect
            Assert.Equal(3, lvw.Items.Count)
            ' Subitems 1, 2 and 4 hold surname, forename and e-mail, so the list puts the surname
            ' before the forename. Subitem 3 is not checked.
            Assert.Equal({"Lovelace", "Ada", "ada@example.org"}, {lvw.Items(0).SubItems(1).Text, lvw.Items(0).SubItems(2).Text, lvw.Items(0).SubItems(4).Text})
            Assert.Equal({"Smith", "Jon", "john@example.org"}, {lvw.Items(2).SubItems(1).Text, lvw.Items(2).SubItems(2).Text, lvw.Items(2).SubItems(4).Text})
        End Using
    End Sub

    ''' <summary>
    ''' The handler passed to Dialogs.Answer drives the import dialog once the maintenance form's
    ''' Import menu opens it. It ticks the listed rows by index, presses Import Selected, and then
    ''' closes the dialog so the menu click can return.
    ''' </summary>
    Private Sub Import(ByVal ParamArray intChecked() As Integer)
        Dialogs.Answer(Of frmVelvidexUserOutlookImport)(Sub(f)
                                                            For Each i As Integer In intChecked
                                                                f.lvwContactsSelect.Items(i).Checked = True
                                                            Next
                                                            f.btnImportSelected.PerformClick()
                                                            f.Close()
                                                        End Sub)
        Using frm As New frmVelvidexUserMaintenance()
            frm.mnuImport.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub BothDialogsShowTheirBottomButtonsWhole()
        Using frmSelect As New frmPersonnelSelect(), frmImport As New frmVelvidexUserOutlookImport()
            frmSelect.Show()
            frmImport.Show()
            ' A button cut off by the client area would have a Bottom greater than
            ' ClientSize.Height and fall outside this range.
            Assert.InRange(frmSelect.btnOK.Bottom, 0, frmSelect.ClientSize.Height)
            Assert.InRange(frmImport.btnImportSelected.Bottom, 0, frmImport.ClientSize.Height)
        End Using
    End Sub

    <Fact>
    Public Sub ImportSelectedCreatesAPersonAndAUserForEachContact()
        ' A licence figure of 0 skips the quota check.
        Velvidex.mintLicenceUsers = 0
        ' Rows 0 and 1 are the first two contacts. With the quota check off, both become persons
        ' and users.
        Import(0, 1)
        Assert.Equal({"2 Outlook contacts successfully imported into welleRio."}, Dialogs.Messages)
        ' Rows returns the scalar itself, here an id. Four persons exist before the import, so the
        ' new ones take ids 5 and 6. The user name is the forename joined to the surname.
        Assert.Equal(5, Rows("SELECT mntUserId FROM mntUser WHERE mntUserName = 'AdaLovelace'"))
        ' The join on u.mntUserId = p.mntPersonId shows each new user takes the id of its new
        ' person.
        Assert.Equal(6, Rows("SELECT mntUserId FROM mntUser u JOIN mntPersonnel p ON u.mntUserId = p.mntPersonId WHERE p.mntPersonEmail = 'alan@example.org'"))
        ' The four seeded persons plus the two imported ones.
        Assert.Equal(6, Rows("SELECT COUNT(*) FROM mntPersonnel"))
        ' The two imported users were given different passwords.
        Assert.Equal(2, Rows("SELECT COUNT(DISTINCT mntUserPassword) FROM mntUser WHERE mntUserId IN (5, 6)"))
    End Sub

    <Fact>
    Public Sub ImportRefusesAContactWhoseEmailIsAlreadyKnown()
        ' Row 1 is a new contact; row 2's e-mail is already held by a person.
        Import(1, 2)
        Assert.StartsWith("A personnel record for contact with email address 'john@example.org'", Dialogs.Messages.Single())
        ' The count stays at four, so the new contact in row 1 is not added either. One known
        ' address refuses the whole selection.
        Assert.Equal(4, Rows("SELECT COUNT(*) FROM mntPersonnel"))
    End Sub

    Public Overrides Sub Dispose()
        ' The variable and the temporary file are removed before the base class disposes the
        ' dialog driver and the database.
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS_FILE", Nothing)
        File.Delete(mstrContacts)
        MyBase.Dispose()
    End Sub

End Class
