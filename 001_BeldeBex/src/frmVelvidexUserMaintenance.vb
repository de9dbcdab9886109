' Windows form that lists application users, with names joined from personnel records, and opens
' detail and import dialogs whose results are written back into the list. The constructor fills
' the list through PopulateData, which calls PopulateSearchList and records in UsersRetrieved
' whether any rows came back. Edit, New and Import each first count the active rows into the
' shared Velvidex.mintCurrentUsers, then open a modal dialog. Afterwards they update the selected
' row in place, append a new row, or clear and reload the whole list. Column 5 holds the
' "Yes"/"No" disabled text, and every licence count reads it.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Public Class frmVelvidexUserMaintenance

	''' <summary>
	''' PopulateData runs inside the constructor, so the list is filled before the form is shown and
	''' UsersRetrieved can be read straight after construction.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		PopulateData()
		
	End Sub

    ''' <summary>
    ''' Set only by PopulateData; a later reload from OutlookImport does not change it.
    ''' </summary>
    Private mbUsersRetrieved As Boolean
	
	Public Property UsersRetrieved() As Boolean
		Get
			UsersRetrieved = mbUsersRetrieved
		End Get
		Set(ByVal Value As Boolean)
			mbUsersRetrieved = Value
		End Set
	End Property
	
	''' <summary>
	''' Declared without a return type and never assigns a result, so its only effect is the flag.
	''' The cursor goes back to Default only after any message box is closed.
	''' </summary>
	Private Function PopulateData()
		System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
		
		If PopulateSearchList() = False Then
			MsgBox("No Users were retrieved - exiting from User Maintenance module.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, Velvidex.mstrMessageCaption)
			mbUsersRetrieved = False
		Else
			mbUsersRetrieved = True
		End If
		System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
	End Function


    Private Sub lvwUserSelectDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwUserSelect.DoubleClick
        UserEdit()
    End Sub

    Private Sub lvwUserSelectColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwUserSelect.ColumnClick
        Dim blnStringOrdering As Boolean
        ' The ordering flag is never assigned, so ColumnClick always receives False, along with
        ' the clicked column index and 0.
        Call ColumnClick(lvwUserSelect, e.Column, blnStringOrdering, 0)

    End Sub
	
	Function PopulateSearchList() As Boolean
		On Error GoTo PopulateSearchList_Error
		
        Dim rsData As DataSet

		Dim strSQL As String
        Dim objLVItem As System.Windows.Forms.ListViewItem
        Dim objRecord As DataRow
		Dim strUserId As String
		Dim strTemp As String
		Dim strSurname As String
		Dim strForename As String
		Dim strAccessLevel As String
		Dim strRestricted As String
		Dim blnDisabled As Boolean
		
        rsData = New DataSet

        ' The LEFT OUTER JOIN keeps users who have no personnel row; their name columns come back
        ' as DBNull, which ToString turns into empty strings.
        strSQL = "SELECT u.*, p.* FROM mntUser u" & " LEFT OUTER JOIN mntPersonnel p ON u.mntUserId = p.mntPersonId"
        strSQL = strSQL & " ORDER BY u.mntUsername, p.mntPersonSurname"

		Call GetDataSet(rsData, strSQL)

        If Not rsData Is Nothing Then
            If rsData.Tables.Count > 0 Then
                For Each objRecord In rsData.Tables(0).Rows

                    strUserId = objRecord.Item("mntUserId").ToString
                    strTemp = objRecord.Item("mntUserAccess").ToString
                    ' Access code mapping: "0" gives Administrator and "2" gives Read Only (set
                    ' just below); any other value, such as "1" or empty, stays General.
                    strAccessLevel = VB.IIf(strTemp = "0", "Administrator", "General")

                    If strTemp = "2" Then
                        strAccessLevel = "Read Only"
                    End If
                    strRestricted = objRecord.Item("mntUserLevel").ToString
                    ' Only "1" means Restricted; every other value, including empty, shows
                    ' Unrestricted.
                    strRestricted = VB.IIf(strRestricted = "1", "Restricted", "Unrestricted")

                    ' IIf returns Object, and it is converted to Boolean implicitly because Option
                    ' Strict is Off.
                    blnDisabled = VB.IIf(objRecord.Item("mntUserDisabled").ToString = "1", True, False)
                    strSurname = objRecord.Item("mntPersonSurname").ToString
                    strForename = objRecord.Item("mntPersonForenames").ToString
                    ' User id "1" always shows "n/a" names whatever the join returned; UserEdit
                    ' repeats this after an edit.
                    If strUserId = "1" Then
                        strSurname = "n/a"
                        strForename = "n/a"
                    End If

                    objLVItem = Nothing '-- Dimension to Nothing, to remove private references
                    ' Column layout: Text is the username, then subitem 1 surname, 2 forename, 3
                    ' access, 4 restriction and 5 disabled. The edit code and the licence counts
                    ' index these positions directly.
                    objLVItem = New System.Windows.Forms.ListViewItem(objRecord.Item("mntUsername").ToString)
                    ' The id is stored as a string; UserEdit checks it with IsNumeric before
                    ' converting.
                    objLVItem.Tag = strUserId '-- User ID
                    objLVItem.SubItems.Add(strSurname) '-- Surname
                    objLVItem.SubItems.Add(strForename) '-- Forename
                    objLVItem.SubItems.Add(strAccessLevel)
                    objLVItem.SubItems.Add(strRestricted)
                    objLVItem.SubItems.Add(VB.IIf(blnDisabled = True, "Yes", "No"))
                    lvwUserSelect.Items.Add(objLVItem)
                Next objRecord
            End If
        End If

        ' Selecting and focusing the first row lets Edit work at once. An empty list disables the
        ' Edit button instead.
        If lvwUserSelect.Items.Count > 0 Then
            lvwUserSelect.Items(0).Selected = True
            lvwUserSelect.Items(0).EnsureVisible()
            lvwUserSelect.Select()
            PopulateSearchList = True
        Else
            btnUserEdit.Enabled = False
            PopulateSearchList = False
        End If

        rsData.Dispose()
        rsData = Nothing

		Exit Function
		
' Any runtime error is reported and returns False, so PopulateData treats it the same as an empty
' result.
PopulateSearchList_Error: 
		
		Call ExceptionHandler()
		PopulateSearchList = False
		
	End Function

    Private Sub btnUserEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserEdit.Click
        Call UserEdit()
    End Sub

	Private Sub UserEdit()
		
        Dim objLVItem As System.Windows.Forms.ListViewItem
        Dim intUserId As Integer
		Dim frmUserDetails As frmVelvidexUserDetails

		frmUserDetails = New frmVelvidexUserDetails
		
		On Error GoTo PROC_ERR
		
		' Guards the SelectedItems(0) access below.
		If lvwUserSelect.Items.Count = 0 Then
			btnUserEdit.Enabled = False
			Exit Sub
		End If
		
		If lvwUserSelect.SelectedItems.Count = 0 Then Exit Sub

		' The count is reset even when there is no licence limit. Only rows whose column 5 reads
		' "No" (in any case) are counted; for example, three "No" rows and one "Yes" row give 3.
		Velvidex.mintCurrentUsers = 0
		If Velvidex.mintLicenceUsers <> 0 Then
			For	Each objLVItem In lvwUserSelect.Items
				If UCase(objLVItem.SubItems(5).Text) = "NO" Then
					Velvidex.mintCurrentUsers = Velvidex.mintCurrentUsers + 1
				End If
			Next objLVItem
		End If
		
		objLVItem = lvwUserSelect.SelectedItems(0)
		
		' IIf evaluates both branches. A non-numeric Tag becomes 0; otherwise the Tag string is
		' converted implicitly.
		intUserId = VB.IIf(IsNumeric(objLVItem.Tag) = True, objLVItem.Tag, 0)
		' Editing passes the real id and False, whereas NewUser passes 0 and True.
		Call frmUserDetails.PopulateData(intUserId, False)

		frmUserDetails.ShowDialog()
		
		' The row changes only when the dialog reports a modification. The values are copied from
		' the dialog's controls, so this must happen before Dispose.
		If frmUserDetails.UserModified = True Then
			objLVItem.Text = frmUserDetails.txtUsername.Text 
			objLVItem.SubItems(1).Text = frmUserDetails.txtSurname.Text
			objLVItem.SubItems(2).Text = frmUserDetails.txtForenames.Text
			objLVItem.SubItems(3).Text = frmUserDetails.cboAccessLevel.Text
			objLVItem.SubItems(4).Text = VB.IIf(frmUserDetails.chkRestricted.Checked = True, "Restricted", "Unrestricted")
			objLVItem.SubItems(5).Text = VB.IIf(frmUserDetails.chkDisabled.Checked = True, "Yes", "No")
			' resetting names to rollover on admin user
			If intUserId = 1 Then
				objLVItem.SubItems(1).Text = "n/a"
				objLVItem.SubItems(2).Text = "n/a"
			End If
		End If
        frmUserDetails.Dispose()
        frmUserDetails = Nothing

		Exit Sub
PROC_ERR: 
		
		Call ExceptionHandler()
		
	End Sub

    Private Sub btnUserNewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserNew.Click
        NewUser()
    End Sub

	''' <summary>
	''' Never assigns its result, so it returns False on every path; its callers ignore it.
	''' </summary>
	Private Function NewUser() As Boolean
		
        Dim objLVItem As System.Windows.Forms.ListViewItem
        Dim strResponse As String
		Dim frmUserDetails As frmVelvidexUserDetails

        frmUserDetails = New frmVelvidexUserDetails

		On Error GoTo PROC_ERR
		
		' Unlike UserEdit, the count is reset only when a licence limit is set.
		If Velvidex.mintLicenceUsers <> 0 Then
			Velvidex.mintCurrentUsers = 0
			For	Each objLVItem In lvwUserSelect.Items
				If UCase(objLVItem.SubItems(5).Text) = "NO" Then
					Velvidex.mintCurrentUsers = Velvidex.mintCurrentUsers + 1
				End If
			Next objLVItem
			
			' Creation is blocked only when the active count already exceeds the limit. With a
			' limit of 5, five active users still allow a new one, while six block it.
			If Velvidex.mintCurrentUsers >= (Velvidex.mintLicenceUsers + 1) Then
				strResponse = "Cannot create a new user as this will exceed your current user license quota."
				strResponse = strResponse & vbNewLine & "Current license covers " & Velvidex.mintLicenceUsers.ToString & " active users."
				MsgBox(strResponse, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, Velvidex.mstrMessageCaption)
				Exit Function
			End If
		End If
		
		Call frmUserDetails.PopulateData(0, True)

		frmUserDetails.ShowDialog()
		
		If frmUserDetails.UserModified = True Then
            objLVItem = New System.Windows.Forms.ListViewItem(frmUserDetails.txtUsername.Text)
			' The new row takes its id from the dialog's id text box, matching the string Tag that
			' PopulateSearchList uses.
			objLVItem.Tag = frmUserDetails.txtUserId.Text
			objLVItem.SubItems.Add(frmUserDetails.txtSurname.Text)
			objLVItem.SubItems.Add(frmUserDetails.txtForenames.Text)
			objLVItem.SubItems.Add(frmUserDetails.cboAccessLevel.Text)
			objLVItem.SubItems.Add(VB.IIf(frmUserDetails.chkRestricted.Checked = True, "Restricted", "Unrestricted"))
			objLVItem.SubItems.Add(VB.IIf(frmUserDetails.chkDisabled.Checked = True, "Yes", "No"))
			lvwUserSelect.Items.Add(objLVItem)
		End If
        frmUserDetails.Dispose()
        frmUserDetails = Nothing

		Exit Function
PROC_ERR: 
		
		Call ExceptionHandler()
		
	End Function

    ''' <summary>
    ''' OK and the Exit menu both simply close the form.
    ''' </summary>
    Private Sub btnUserOKClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUserOK.Click
        Me.Close()
    End Sub

    Private Sub mnuNewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Call NewUser()
    End Sub

    Private Sub mnuOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Call UserEdit()
    End Sub

    Private Sub mnuImportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Call OutlookImport()
    End Sub

    Private Sub mnuExitClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Function OutlookImport() As Boolean
        
        Dim objLVItem As System.Windows.Forms.ListViewItem
        Dim frmUserOutlookImport As frmVelvidexUserOutlookImport

        frmUserOutlookImport = New frmVelvidexUserOutlookImport

        On Error GoTo PROC_ERR

        Velvidex.mintCurrentUsers = 0
        If Velvidex.mintLicenceUsers <> 0 Then
            For Each objLVItem In lvwUserSelect.Items
                If UCase(objLVItem.SubItems(5).Text) = "NO" Then
                    Velvidex.mintCurrentUsers = Velvidex.mintCurrentUsers + 1
                End If
            Next objLVItem
        End If

        Call frmUserOutlookImport.PopulateData()

        frmUserOutlookImport.ShowDialog()

        ' The import dialog reports only a count, so the list is rebuilt from the database. It is
        ' cleared first because PopulateSearchList appends to the existing items.
        If frmUserOutlookImport.UsersCreated > 0 Then
            lvwUserSelect.Items.Clear()
            ' The result is ignored here, and UsersRetrieved keeps its value from construction.
            Call PopulateSearchList()
        End If
        frmUserOutlookImport.Dispose()
        frmUserOutlookImport = Nothing

        Exit Function
PROC_ERR:
        Call ExceptionHandler()
        Exit Function
    End Function

    Private Sub btnDisableEnableClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDisableEnable.Click

    End Sub
End Class
