' Lets the user pick a personnel record from a list view, either to return its details to a
' calling form or, when opened as the personnel module, to add and edit records. The constructor
' fills the list from the mntPersonnel table through PopulateSearchList, and OnLoad then
' preselects the row whose Tag matches DefaultPersonnelId, so that property must be set before the
' form is shown. OK and double-click copy the chosen row's columns into the private fields, refuse
' any person who already has an mntUser row, and set ChangePersonnel to True before closing. The
' caller reads the result back through the public properties. Add and edit open
' frmPersonnelDetails as a modal dialog and copy its fields into the list.
Option Strict Off
Option Explicit On 

Public Class frmPersonnelSelect
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The list is filled here rather than in OnLoad, so its rows exist before the caller sets any
    ''' property and before OnLoad searches them for the default record.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        '
        'Required by the Windows Form Designer
        '
        InitializeComponent()
        '
        RetrievePersonnel()
    End Sub

#End Region

    ' Constituent Attributes
    Private mbChangePersonnel As Boolean
    ''' <summary>
    ''' When True, double-clicking a row opens it for editing instead of returning it to the caller.
    ''' </summary>
    Private mbPersonnelModule As Boolean = False
    ''' <summary>
    ''' Personnel id to preselect in OnLoad. Zero means no preselection, which leaves the first row
    ''' selected by PopulateSearchList.
    ''' </summary>
    Private mintDefaultId As Integer
    ''' <summary>
    ''' Id of the chosen row, parsed from the item Tag. It is zero when the Tag is not numeric, and
    ''' btnCancelClick tests it to decide whether to clear the name and department.
    ''' </summary>
    Private mintPersonnelId As Integer
    Private mstrPersonnelName As String
    Private mstrPersonnelDept As String
    Private mstrPersonnelAddress As String
    Private mstrPersonnelEmail As String
    Private mstrPersonnelFax As String
    Private mstrPersonnelMobile As String
    Private mstrPersonnelTelOffice As String
    Private mstrPersonnelTelHome As String

    ' Constituent Properties
    Public Property PersonnelId() As Integer
        Get
            PersonnelId = mintPersonnelId
        End Get
        Set(ByVal Value As Integer)
            mintPersonnelId = Value
        End Set
    End Property

    Public Property PersonnelName() As String
        Get
            PersonnelName = mstrPersonnelName
        End Get
        Set(ByVal Value As String)
            mstrPersonnelName = Value
        End Set
    End Property

    Public Property PersonnelAddress() As String
        Get
            PersonnelAddress = mstrPersonnelAddress
        End Get
        Set(ByVal Value As String)
            mstrPersonnelAddress = Value
        End Set
    End Property

    Public Property PersonnelTelOffice() As String
        Get
            PersonnelTelOffice = mstrPersonnelTelOffice
        End Get
        Set(ByVal Value As String)
            mstrPersonnelTelOffice = Value
        End Set
    End Property

    Public Property PersonnelTelHome() As String
        Get
            PersonnelTelHome = mstrPersonnelTelHome
        End Get
        Set(ByVal Value As String)
            mstrPersonnelTelHome = Value
        End Set
    End Property

    Public Property PersonnelFax() As String
        Get
            PersonnelFax = mstrPersonnelFax
        End Get
        Set(ByVal Value As String)
            mstrPersonnelFax = Value
        End Set
    End Property

    Public Property PersonnelMobile() As String
        Get
            PersonnelMobile = mstrPersonnelMobile
        End Get
        Set(ByVal Value As String)
            mstrPersonnelMobile = Value
        End Set
    End Property

    Public Property PersonnelEmail() As String
        Get
            PersonnelEmail = mstrPersonnelEmail
        End Get
        Set(ByVal Value As String)
            mstrPersonnelEmail = Value
        End Set
    End Property

    Public Property PersonnelDept() As String
        Get
            PersonnelDept = mstrPersonnelDept
        End Get
        Set(ByVal Value As String)
            mstrPersonnelDept = Value
        End Set
    End Property

    Public Property PersonnelModuleCall() As Boolean
        Get
            PersonnelModuleCall = mbPersonnelModule
        End Get
        Set(ByVal Value As Boolean)
            mbPersonnelModule = Value
        End Set
    End Property

    Public Property DefaultPersonnelId() As Integer
        Get
            DefaultPersonnelId = mintDefaultId
        End Get
        Set(ByVal Value As Integer)
            mintDefaultId = Value
        End Set
    End Property

    ''' <summary>
    ''' Result flag for the caller. OK, a double-click selection and a saved edit set it True, and
    ''' Cancel sets it False. An empty list closes the form without touching it.
    ''' </summary>
    Public Property ChangePersonnel() As Boolean
        Get
            ChangePersonnel = mbChangePersonnel
        End Get
        Set(ByVal Value As Boolean)
            mbChangePersonnel = Value
        End Set
    End Property

    Private Sub btnOKClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim lstBuffer As ListViewItem
        Dim intBuffer As Integer = 0

        ' Resident in Personnel Module ?
        If (lvwPersonnelSelect.Items.Count = 0) Then
            Close()
            Exit Sub
        End If

        ' Check personnel record selected
        If (lvwPersonnelSelect.SelectedItems.Count = 0) Then
            ' The form stays open and focus moves to Cancel so the user can back out.
            MsgBox("A personnel record has not been selected.", MsgBoxStyle.Exclamation, Velvidex.mstrMessageCaption)
            btnCancel.Focus()
            Exit Sub
        End If

        ' Set personnel details
        lstBuffer = lvwPersonnelSelect.SelectedItems(0)
        mstrPersonnelName = lstBuffer.Text
        ' The Tag holds the mntPersonId text written by PopulateSearchList, so a row tagged "42"
        ' yields 42 and a non-numeric Tag yields 0.
        mintPersonnelId = IIf(IsNumeric(lstBuffer.Tag) = True, lstBuffer.Tag, 0)

        ' Check if user exists
        If (CheckIfUserExists(mintPersonnelId) = True) Then
            MsgBox("A user account has already been configured for this personnel record.", MsgBoxStyle.Exclamation, Velvidex.mstrMessageCaption)
            Exit Sub
        End If

        ' Sub-item indexes follow the column order built in PopulateSearchList: 1 department, 2
        ' company, 3 Internal/External, then 4 to 9 office phone, mobile, email, fax, home phone
        ' and address.
        mstrPersonnelTelOffice = lstBuffer.SubItems(4).Text
        mstrPersonnelMobile = lstBuffer.SubItems(5).Text
        mstrPersonnelEmail = lstBuffer.SubItems(6).Text
        mstrPersonnelFax = lstBuffer.SubItems(7).Text
        mstrPersonnelTelHome = lstBuffer.SubItems(8).Text
        mstrPersonnelAddress = lstBuffer.SubItems(9).Text

        ' Invoke parent form action
        ChangePersonnel = True
        Close()

    End Sub

    ''' <summary>
    ''' Loads every mntUserId and compares each one as text with the given id, so id 42 matches a
    ''' stored 42. The loop returns at the first match.
    ''' </summary>
    Private Function CheckIfUserExists(ByVal intPersonId As Integer) As Boolean

        ' Purpose : This function checks whether a user already exists for the selected personnel record

        Dim dsTemp As DataSet
        Dim rowTemp As DataRow
        Dim strSQL As String

        On Error GoTo DataError

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Get existing user details
        strSQL = "SELECT mntUserId FROM mntUser"
        GetDataSet(dsTemp, strSQL)

        ' If some user details are retrieved, check for the current personnel record
        If Not dsTemp Is Nothing Then
            If dsTemp.Tables.Count > 0 Then
                For Each rowTemp In dsTemp.Tables(0).Rows
                    If rowTemp.Item("mntUserId").ToString = intPersonId.ToString Then
                        Return True
                    End If
                Next rowTemp
            End If
        End If

        CheckIfUserExists = False
        Windows.Forms.Cursor.Current = Cursors.Default

        Exit Function

' On any data error the function answers True. Both callers then treat the person as already
' having an account and keep the form open, rather than returning an unchecked record.
DataError:

        ' Present data error message
        MsgBox("An error occurred checking existing user details.", MsgBoxStyle.Critical, Velvidex.mstrMessageCaption)
        Windows.Forms.Cursor.Current = Cursors.Default

        ' Prevent further run-time generation in calling procedure
        Return (True)

    End Function

    ''' <summary>
    ''' Name and department are cleared only when no record id has been set. Otherwise the fields
    ''' keep whatever they last held, including a row rejected by the user-account check.
    ''' </summary>
    Private Sub btnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' If required, clear values
        If (mintPersonnelId = 0) Then
            mstrPersonnelName = ""
            mstrPersonnelDept = ""
        End If

        ChangePersonnel = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Fills the list once at construction and warns when the table yields no rows.
    ''' </summary>
    Private Function RetrievePersonnel()

        ' Purpose : This function gets the person details for all personnels in SolleDex

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Get account personnel information
        If PopulateSearchList(lvwPersonnelSelect) = False Then
            MsgBox("No Personnels were retrieved.", MsgBoxStyle.Information, Velvidex.mstrMessageCaption)
        End If

        ' With more than 13 rows, columns 4 and 5 are set to fixed widths.
        If lvwPersonnelSelect.Items.Count > 13 Then
            lvwPersonnelSelect.Columns(4).Width = 78
            lvwPersonnelSelect.Columns(5).Width = 84
        End If
        Windows.Forms.Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Tags are strings and mintDefaultId is an Integer. With Option Strict Off the comparison
    ''' converts between them, so Tag "42" matches 42. If no row matches, intBuffer stays 0 and the
    ''' first row is selected.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        Dim lst As ListViewItem
        Dim intBuffer As Integer = 0

        ' Check default personnel value set
        If (mintDefaultId <> 0) And (lvwPersonnelSelect.Items.Count > 0) Then
            ' Find default personnel in list
            For Each lst In lvwPersonnelSelect.Items
                If (lst.Tag = mintDefaultId) Then
                    intBuffer = lst.Index
                    Exit For
                End If
            Next

            ' Select specified item
            lvwPersonnelSelect.Items(intBuffer).Selected = True
            lvwPersonnelSelect.Items(intBuffer).EnsureVisible()
        End If

    End Sub

    ''' <summary>
    ''' In personnel-module mode a double-click edits the row in place and leaves the form open.
    ''' Otherwise it follows the same selection and user-account steps as btnOKClick.
    ''' </summary>
    Private Sub lvwPersonnelSelectDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPersonnelSelect.DoubleClick

        Dim lstBuffer As ListViewItem

        ' Resident in Personnel Module ?
        If (lvwPersonnelSelect.Items.Count = 0) Then
            Close()
            Exit Sub
        End If

        ' Check call type
        If (mbPersonnelModule = True) Then
            ' Edit the personnel record
            PersonnelEdit()

        Else
            ' Set personnel details
            lstBuffer = lvwPersonnelSelect.SelectedItems(0)
            mstrPersonnelName = lstBuffer.Text
            mintPersonnelId = IIf(IsNumeric(lstBuffer.Tag) = True, lstBuffer.Tag, 0)

            ' Check if user exists
            If (CheckIfUserExists(mintPersonnelId) = True) Then
                MsgBox("A user account has already been configured for this personnel record.", MsgBoxStyle.Exclamation, Velvidex.mstrMessageCaption)
                Exit Sub
            End If

            mstrPersonnelTelOffice = lstBuffer.SubItems(4).Text
            mstrPersonnelMobile = lstBuffer.SubItems(5).Text
            mstrPersonnelEmail = lstBuffer.SubItems(6).Text
            mstrPersonnelFax = lstBuffer.SubItems(7).Text
            mstrPersonnelTelHome = lstBuffer.SubItems(8).Text
            mstrPersonnelAddress = lstBuffer.SubItems(9).Text

            ' Invoke parent form action
            ChangePersonnel = True
            Close()
        End If

    End Sub

    Private Sub lvwPersonnelSelectColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPersonnelSelect.ColumnClick

        ' Sort data in selected column, using numeric bias
        ColumnClick(lvwPersonnelSelect, e.Column, False, 0)

    End Sub

    ''' <summary>
    ''' Appends one item per mntPersonnel row, sorted by surname then forenames, to the given list
    ''' without clearing it first. It then selects and focuses the first item. It returns True when
    ''' the list holds any items afterwards.
    ''' </summary>
    Public Function PopulateSearchList(ByVal lvwSelect As ListView, Optional ByVal strSQLWhereClause As String = "") As Boolean

        ' Purpose : This function adds the retrieved personnel information to a specified list

        Dim dsTemp As DataSet
        Dim lstTemp As ListViewItem
        Dim rowTemp As DataRow
        Dim strSQL As String
        Dim strName As String
        Dim strSurname As String
        Dim strForenames As String
        Dim strPersonnelId As String

        On Error GoTo DataError

        dsTemp = New DataSet
        strSQL = "SELECT * FROM mntPersonnel "
        strSQL = strSQL & " ORDER BY mntPersonSurname, mntPersonForenames"
        GetDataSet(dsTemp, strSQL)

        ' If some personnel details, retrieved so populate for current occurence
        If Not dsTemp Is Nothing Then
            If dsTemp.Tables.Count > 0 Then

                ' Set personnel specific attributes
                For Each rowTemp In dsTemp.Tables(0).Rows

                    ' Setup display name 
                    strPersonnelId = rowTemp.Item("mntPersonId").ToString
                    strSurname = rowTemp.Item("mntPersonSurname").ToString
                    strForenames = rowTemp.Item("mntPersonForenames").ToString
                    ' The display name is "Surname, Forenames", or only the surname when the
                    ' forenames are blank or only spaces.
                    strName = strSurname
                    If Trim(strForenames) <> "" Then
                        strName = strName & ", " & strForenames
                    End If

                    ' Add personnel record
                    With lvwSelect
                        lstTemp = Nothing
                        lstTemp = New ListViewItem(strName)
                        ' The id is kept as text in the Tag. OK, double-click and edit convert it
                        ' back with IsNumeric, and OnLoad compares it with the default id.
                        lstTemp.Tag = strPersonnelId
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonDepartment").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonCompany").ToString)
                        ' Only the text "1" counts as External. Any other value, including a null
                        ' column read as an empty string, shows Internal.
                        lstTemp.SubItems.Add(IIf(rowTemp.Item("mntPersonExternal").ToString = "1", "External", "Internal"))
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonTelOffice").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonMobile").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonEmail").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonFax").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonTelHome").ToString)
                        lstTemp.SubItems.Add(rowTemp.Item("mntPersonAddress").ToString)
                        .Items.Add(lstTemp)
                    End With
                Next rowTemp
            End If

        End If

        ' Ensure register has data
        If (lvwSelect.Items.Count > 0) Then
            lvwSelect.Items(0).Selected = True
            lvwSelect.Items(0).EnsureVisible()
            lvwSelect.Select()
        Else
            ' With no rows there is nothing to edit, so the edit button is disabled.
            btnPersonnelEdit.Enabled = False
        End If

        ' Free DataSet
        dsTemp.Dispose()
        dsTemp = Nothing

        Return lvwSelect.Items.Count > 0

' Errors raised anywhere above, including a failed query, are reported by ExceptionHandler, and
' the caller receives False.
DataError:

        ' Display error information
        ExceptionHandler()
        Return (False)

    End Function

    Private Sub btnPersonnelEditClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersonnelEdit.Click

        PersonnelEdit()

    End Sub

    ''' <summary>
    ''' Edits the selected row through frmPersonnelDetails, loaded by the row's id. On a saved
    ''' change it rewrites the item's text and sub-items 1 to 9 from the dialog's fields, in the
    ''' same column order PopulateSearchList used.
    ''' </summary>
    Private Sub PersonnelEdit()

        Dim lstTemp As ListViewItem
        Dim form As New frmPersonnelDetails
        Dim strNewSurname As String
        Dim strNewForenames As String
        Dim strNewName As String

        On Error GoTo DataError

        ' Resident in Personnel Module ?
        If (lvwPersonnelSelect.Items.Count = 0) Then
            btnPersonnelEdit.Enabled = False
            Exit Sub
        End If

        ' Set personnel ID tag
        lstTemp = lvwPersonnelSelect.SelectedItems(0)
        mstrPersonnelName = lstTemp.Text
        mintPersonnelId = IIf(IsNumeric(lstTemp.Tag) = True, lstTemp.Tag, 0)

        ' Display form
        With form
            .Location = New Point(250, 220)
            .PopulateData(mintPersonnelId)
            .ShowDialog()
            ' PersonModified tells whether the dialog saved a change. Without it, the row is left
            ' as it was.
            If .PersonModified = True Then
                ' Setup display name
                strNewSurname = .txtSurname.Text
                strNewForenames = .txtForenames.Text
                strNewName = strNewSurname
                If Trim(strNewForenames) <> "" Then
                    strNewName = strNewName & ", " & strNewForenames
                End If
                ' Update elements
                lstTemp.Text = strNewName
                lstTemp.SubItems(1).Text = .txtDepartment.Text
                lstTemp.SubItems(2).Text = .txtCompany.Text
                lstTemp.SubItems(3).Text = IIf(.chkExternal.Checked = True, "External", "Internal")
                lstTemp.SubItems(4).Text = .txtContactOffice.Text
                lstTemp.SubItems(5).Text = .txtContactMobile.Text
                lstTemp.SubItems(6).Text = .txtContactEmail.Text
                lstTemp.SubItems(7).Text = .txtContactFax.Text
                lstTemp.SubItems(8).Text = .txtContactHome.Text
                lstTemp.SubItems(9).Text = .txtContactAddress.Text
                ' The row's name may have changed, so the list is sorted again on the name column,
                ' using the same pair of calls as btnPersonnelAddClick.
                ColumnClick(lvwPersonnelSelect, 0, False, 0)
                ColumnClick(lvwPersonnelSelect, 0, False, 0)
                ' Marks the data as altered so the caller can react after the form closes.
                ChangePersonnel = True
            End If

        End With

        ' Free memory storage
        form.Dispose()
        form = Nothing

        Exit Sub

' The dialog is disposed on the error path too, since the normal disposal below the With block is
' skipped.
DataError:

        ' Display error information
        ExceptionHandler()
        form.Dispose()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Clearing the id makes PopulateData receive 0 instead of the last selected id. The new item
    ''' takes its Tag from the dialog's txtPersonId text, so later edits, the default lookup and the
    ''' user-account check can find it.
    ''' </summary>
    Private Sub btnPersonnelAddClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersonnelAdd.Click

        Dim lstTemp As ListViewItem
        Dim strNewSurname As String
        Dim strNewForenames As String
        Dim strNewName As String
        Dim form As New frmPersonnelDetails

        On Error GoTo DataError

        mstrPersonnelName = ""
        mintPersonnelId = 0

        ' Display form
        With form
            .Location = New Point(250, 220)
            .PopulateData(mintPersonnelId)
            .ShowDialog()
            ' Unlike an edit, adding a record appends and re-sorts the list but does not set
            ' ChangePersonnel.
            If .PersonModified = True Then
                ' Create display name
                strNewSurname = .txtSurname.Text
                strNewForenames = .txtForenames.Text
                strNewName = strNewSurname
                If Trim(strNewForenames) <> "" Then
                    strNewName = strNewName & ", " & strNewForenames
                End If
                ' Add edited elements in listview
                lstTemp = Nothing
                lstTemp = New ListViewItem(strNewName)
                lstTemp.Tag = .txtPersonId.Text
                lstTemp.SubItems.Add(.txtDepartment.Text)
                lstTemp.SubItems.Add(.txtCompany.Text)
                lstTemp.SubItems.Add(IIf(.chkExternal.Checked = True, "External", "Internal"))
                lstTemp.SubItems.Add(.txtContactOffice.Text)
                lstTemp.SubItems.Add(.txtContactMobile.Text)
                lstTemp.SubItems.Add(.txtContactEmail.Text)
                lstTemp.SubItems.Add(.txtContactFax.Text)
                lstTemp.SubItems.Add(.txtContactHome.Text)
                lstTemp.SubItems.Add(.txtContactAddress.Text)
                lvwPersonnelSelect.Items.Add(lstTemp)
                ColumnClick(lvwPersonnelSelect, 0, False, 0)
                ColumnClick(lvwPersonnelSelect, 0, False, 0)
            End If
        End With

        ' Free memory storage
        form.Dispose()
        form = Nothing
        Exit Sub

DataError:

        ' Display error information
        ExceptionHandler()
        form.Dispose()
        Exit Sub

    End Sub
End Class
