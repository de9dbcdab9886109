Imports System.Drawing
Imports Microsoft.Office.Interop
Imports System.Data

Public Class frmVelvidexUserOutlookImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Count of user accounts created by the last import, written only when ImportSelectedContacts
    ''' finishes without error and exposed through UsersCreated.
    ''' </summary>
    Dim mintUsersCreated As Integer

#Region "Properties"
    ''' <summary>
    ''' Wraps mintUsersCreated, so anything holding the form can read how many user accounts the
    ''' last import created.
    ''' </summary>
    Public Property UsersCreated() As Integer
        Get
            UsersCreated = mintUsersCreated
        End Get
        Set(ByVal Value As Integer)
            mintUsersCreated = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Fills the contact list from Outlook. An error raised inside RetrieveOutlookContacts outside
    ''' its per-item Try, such as failing to start Outlook or open the contacts folder, ends up in
    ''' the handler below and is shown to the user.
    ''' </summary>
    Public Function PopulateData() As Boolean

        On Error GoTo PopulateData_Error
        Call RetrieveOutlookContacts()
        Exit Function

PopulateData_Error:
        MsgBox("An error occurred extracting Outlook data." & vbNewLine & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
        Exit Function

    End Function

    ''' <summary>
    ''' Reads every item in the default Outlook contacts folder and adds one ListView row per
    ''' contact. The row's column order is what ImportSelectedContacts relies on when it reads the
    ''' selected rows back.
    ''' </summary>
    Private Function RetrieveOutlookContacts() As Boolean

        ' DESCRIPTION:	Retrieve the list of Outlook contacts

        ' Dimension variables
        Dim objListItem As ListViewItem
        ' Outlook is started through COM automation when the variable is declared, so a failure
        ' here happens before any list item is added.
        Dim objOutlook As Outlook.Application = New Outlook.ApplicationClass()
        Dim objContact As Outlook.ContactItem
        Dim objContacts As Outlook.Items
        Dim objDefaultFolder As Outlook.MAPIFolder
        Dim objOutlookSubFolder As Outlook.MAPIFolder
        Dim objOutlookFolders As Outlook.Folders
        Dim strCompanyName As String
        Dim strDepartment As String
        Dim strEmail As String
        Dim strSubFolderName As String
        Dim strFirstName As String
        Dim strLastName As String
        Dim strTitle As String
        Dim strJobTitle As String
        Dim strBusinessFax As String
        Dim strBusinessAddress As String
        Dim strBusinessPhone As String
        Dim strBusinessMobile As String
        Dim intRecord As Integer

        ' Initialise variables
        With objOutlook.GetNamespace("MAPI")
            objOutlookFolders = .Folders
            ' Only the default contacts folder's own items are loaded; contacts kept in its
            ' subfolders are not added to the list.
            objDefaultFolder = .GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        End With
        objContacts = objDefaultFolder.Items
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        For Each objOutlookSubFolder In objDefaultFolder.Folders
            strSubFolderName = objOutlookSubFolder.Name()
        Next
        ' Loop through each contact
        For intRecord = 1 To objContacts.Count
            ' Each item has its own Try, so one item that fails is skipped without stopping the
            ' rest. The list can therefore end up with fewer rows than objContacts.Count.
            Try
                ' Outlook Items are indexed from 1. Items in the folder that are not contacts fail
                ' this cast and fall into the empty Catch.
                objContact = CType(objContacts.Item(intRecord), Outlook.ContactItem)
                With objContact
                    strFirstName = .FirstName
                    strLastName = .LastName
                    strTitle = .Title
                    strCompanyName = .CompanyName
                    strDepartment = .Department
                    strJobTitle = .JobTitle
                    strEmail = .Email1Address
                    strBusinessPhone = .BusinessTelephoneNumber
                    strBusinessFax = .BusinessFaxNumber
                    strBusinessAddress = .BusinessAddress
                    strBusinessMobile = .MobileTelephoneNumber
                End With
                objListItem = Nothing
                ' The empty first column takes subitem index 0, so the fields land at indexes 1 to
                ' 11: surname 1, forenames 2, title 3, email 4, company 5, department 6, job title
                ' 7, phone 8, fax 9, mobile 10, address 11. Changing this order means changing the
                ' reads in ImportSelectedContacts too.
                objListItem = New ListViewItem("")
                objListItem.Tag = ""
                objListItem.SubItems.Add(strLastName)
                objListItem.SubItems.Add(strFirstName)
                objListItem.SubItems.Add(strTitle)
                objListItem.SubItems.Add(strEmail)
                objListItem.SubItems.Add(strCompanyName)
                objListItem.SubItems.Add(strDepartment)
                objListItem.SubItems.Add(strJobTitle)
                objListItem.SubItems.Add(strBusinessPhone)
                objListItem.SubItems.Add(strBusinessFax)
                objListItem.SubItems.Add(strBusinessMobile)
                objListItem.SubItems.Add(strBusinessAddress)
                lvwContactsSelect.Items.Add(objListItem)
            Catch
                ' Do nothing
            End Try
        Next intRecord
        ' The wait cursor set before the loop is restored only on this normal path.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Function
    End Function

    Private Sub btnOKClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the form without importing, so UsersCreated keeps whatever value it already had.
    ''' </summary>
    Private Sub btnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only when the import returns True. A missing selection, duplicate emails, a
    ''' licence check failure or a runtime error leave it open so the user can change the selection.
    ''' </summary>
    Private Sub btnImportSelectedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportSelected.Click
        If ImportSelectedContacts() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates the checked rows, then creates a personnel record and a linked user account for
    ''' each one. Validation is done in order: at least one row checked, no checked email already on
    ''' file, and room under the licence count. Only after all of these pass are any records
    ''' written. Returns True after a complete pass, and False on an early exit or a runtime error.
    ''' </summary>
    Private Function ImportSelectedContacts() As Boolean

        ' Dimension variables
        Dim objPerson As Person
        Dim objUser As User
        Dim objNewRecord As DataSet
        Dim objRecord As DataRow
        Dim objListItem As ListViewItem
        Dim blnReady As Boolean
        Dim lngNewPerson As Integer
        Dim lngNumberCreated As Integer
        Dim strEmail As String
        Dim strCompany As String
        Dim strDepartment As String
        Dim strJobTitle As String
        Dim strBusinessFax As String
        Dim strBusinessAddress As String
        Dim strBusinessPhone As String
        Dim strBusinessMobile As String
        Dim strSurname As String
        Dim strForenames As String
        Dim strSQL As String
        Dim strTitle As String
        Dim intUsersSelected As Integer
        Dim strErrorReason As String
        Dim intCount As Integer
        Dim bytPassword(7) As Byte
        Dim objRandom As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()

        ' Any runtime error from here on jumps to the handler at the end. Records already written
        ' for earlier rows stay written.
        On Error GoTo ImportSelectedContacts_Error

        ' Initialise variables
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        intCount = 0
        intUsersSelected = 0
        ' Counts the checked rows once, for both the empty check and the licence check below.
        For Each objListItem In lvwContactsSelect.Items
            If objListItem.Checked Then
                intUsersSelected = intUsersSelected + 1
            End If
        Next objListItem
        ' The function returns without setting its result, so it returns the Boolean default of
        ' False.
        If intUsersSelected = 0 Then
            MsgBox("No Outlook contacts have been selected to be imported into welleRio.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, mstrMessageCaption)
            Exit Function
        End If

        ' Fetches every email already held on personnel records, to compare with the selected
        ' contacts' emails.
        strSQL = "SELECT DISTINCT mntPersonEmail FROM mntPersonnel"
        GetDataSet(objNewRecord, strSQL)
        blnReady = True
        If objNewRecord.Tables.Count > 0 Then
            If objNewRecord.Tables(0).Rows.Count > 0 Then
                ' CHECK IF ANY EMAILS TO BE IMPORTED ALREADY EXIST IN THE DATABASE
                For Each objRecord In objNewRecord.Tables(0).Rows
                    ' Blank stored emails are skipped, so contacts without an email are never
                    ' treated as duplicates.
                    strEmail = objRecord.Item("mntPersonEmail").ToString()
                    If strEmail <> "" Then
                        For Each objListItem In lvwContactsSelect.Items
                            If objListItem.Checked Then
                                ' Compares the email column (subitem 4) after trimming both sides.
                                ' Each match shows its own message and the scan goes on, so every
                                ' clash is reported before the import stops.
                                If Trim(objListItem.SubItems(4).Text) = Trim(strEmail) Then
                                    ' Single email address already exists for WelleRio
                                    MsgBox("A personnel record for contact with email address '" & strEmail & "'" & vbNewLine & "already exists in the database. Please unselect this contact before importing.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, mstrMessageCaption)
                                    blnReady = False
                                End If
                            End If
                        Next objListItem
                    End If
                Next objRecord
            End If
        End If

        ' Stops before anything is written if any selected email already exists.
        If blnReady = False Then
            Exit Function
        End If

        ' Check if there are enough licenses available for the selected users
        If mintLicenceUsers <> 0 And intUsersSelected + mintCurrentUsers > mintLicenceUsers + 1 Then
            ' This branch runs only when a licence count is set, since 0 disables the check.
            ' Example: with a licence of 10 and 8 current users, selecting 3 gives 11, which is
            ' not greater than 11, so it passes; selecting 4 gives 12 and is refused.
            strErrorReason = "Cannot import new user(s) as this will exceed your current user license quota."
            strErrorReason = strErrorReason & ControlChars.NewLine & "Current license covers " & mintLicenceUsers.ToString & " active users."
            MsgBox(strErrorReason, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, mstrMessageCaption)
            Exit Function
        End If

        ' Process each item in list
        For Each objListItem In lvwContactsSelect.Items
            ' Only checked rows are imported, and the subitem indexes below match the column
            ' layout built in RetrieveOutlookContacts.
            If objListItem.Checked Then
                strSurname = objListItem.SubItems(1).Text
                strForenames = objListItem.SubItems(2).Text
                strTitle = objListItem.SubItems(3).Text
                strEmail = objListItem.SubItems(4).Text
                strCompany = objListItem.SubItems(5).Text
                strDepartment = objListItem.SubItems(6).Text
                strJobTitle = objListItem.SubItems(7).Text
                strBusinessPhone = objListItem.SubItems(8).Text
                strBusinessFax = objListItem.SubItems(9).Text
                strBusinessMobile = objListItem.SubItems(10).Text
                strBusinessAddress = objListItem.SubItems(11).Text

                ' ADD PERSONNEL RECORD

                ' Add new personnel record
                objPerson = Nothing
                ' A new Person object is built for each row so that values from the previous
                ' contact cannot carry over.
                objPerson = New Person(mbAccessDatabase, mstrConn)

                ' Try to load the record
                lngNewPerson = 0
                With objPerson
                    .PersonAddress = strBusinessAddress
                    .PersonCompany = strCompany
                    .PersonDepartment = strDepartment
                    .PersonEmail = strEmail
                    .PersonExternal = False
                    .PersonFax = strBusinessFax
                    .PersonForenames = strForenames
                    .PersonJobTitle = strJobTitle
                    .PersonManagement = False
                    .PersonMobile = strBusinessMobile
                    .PersonNotes = ""
                    .PersonRetired = False
                    .PersonSurname = strSurname
                    .PersonTelHome = ""
                    .PersonTelOffice = strBusinessPhone
                    .PersonTitle = strTitle
                    ' If Update leaves lngNewPerson at 0, the ID is read from PersonId instead.
                    ' The user block below runs only when a non-zero ID results from this step.
                    If .Update(lngNewPerson, True) Then
                        ' New personnel record loaded; update performed; retrieve the new ID so the
                        ' new User record will be linked to this record when updated
                        If lngNewPerson = 0 Then
                            lngNewPerson = .PersonId
                        End If
                        ' intCount counts personnel records, and it is what the summary message
                        ' reports; lngNumberCreated counts user accounts separately.
                        intCount = intCount + 1
                    Else
                        ' After this message the loop moves on to the next checked row rather than
                        ' stopping the import.
                        MsgBox("Could not load personnel/contact details for " & strSurname & ", " & strForenames, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                    End If
                End With

                ' Create a new user record
                If lngNewPerson <> 0 Then
                    ' Add new record
                    objUser = Nothing
                    ' The user account is tied to the personnel record through UserId, which is
                    ' set to the new person ID.
                    objUser = New User(mbAccessDatabase, mstrConn)

                    ' Try to update the record
                    With objUser
                        ' Each account gets its own random password until the administrator sets one.
                        objRandom.GetBytes(bytPassword)
                        ' GetBytes fills all 8 bytes. BitConverter gives 8 hex pairs joined by 7
                        ' dashes, so removing the dashes leaves a 16-character hex password.
                        .UserPassword = BitConverter.ToString(bytPassword).Replace("-", "")
                        ' Forenames and surname are joined with no separator, so Jo and Smith give
                        ' JoSmith as the user name and Jo Smith as the display name.
                        .UserName = strForenames & strSurname
                        .UserDisplayName = strForenames & " " & strSurname
                        .UserAccess = "1"
                        .UserLevel = "1"
                        .UserId = lngNewPerson
                        ' Only accounts whose Update returns True are counted toward UsersCreated.
                        If .Update(lngNewPerson, True) Then
                            ' New record created
                            lngNumberCreated = lngNumberCreated + 1
                        Else
                            MsgBox("Could not create user account for " & strSurname & ", " & strForenames, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
                            System.Windows.Forms.Cursor.Current = Cursors.Default
                        End If
                    End With
                End If


            End If
        Next objListItem

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' The wording is chosen by the count of personnel records created: more than 1, exactly 1,
        ' or none.
        If intCount > 1 Then
            MsgBox(intCount.ToString & " Outlook contacts successfully imported into welleRio.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, mstrMessageCaption)
        ElseIf intCount = 1 Then
            MsgBox("1 Outlook contact successfully imported into welleRio.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, mstrMessageCaption)
        Else
            MsgBox("No Outlook contacts were imported into welleRio.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, mstrMessageCaption)
        End If

        ' Published only on the successful path; an error leaves the previous value in place.
        mintUsersCreated = lngNumberCreated

        ' A True result makes the Import button handler close the form.
        ImportSelectedContacts = True
        Exit Function

' Shows the error text and returns False, so the form stays open.
ImportSelectedContacts_Error:
        MsgBox("An error occurred importing Outlook data." & vbNewLine & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
        ImportSelectedContacts = False
        Exit Function

    End Function


    ''' <summary>
    ''' Passes the clicked column index on to the shared ColumnClick routine for the contacts list.
    ''' </summary>
    Private Sub lvwColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwContactsSelect.ColumnClick
        Call ColumnClick(lvwContactsSelect, e.Column, False, 0)
    End Sub

End Class
