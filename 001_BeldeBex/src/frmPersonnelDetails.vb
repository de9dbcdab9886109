' Edits one personnel record through a form backed by a single Person object. PopulateData must be
' called first: it stores the id, then either clears the Person (id 0) or loads the record and
' copies its fields into the controls. OK copies the controls back into the same Person, calls
' Update, sets PersonModified on success and closes the form whether or not the save worked.
' Callers read PersonModified to learn whether a save happened.
Imports EvvaRel.EvvaRel

Public Class frmPersonnelDetails

	''' <summary>
	''' One instance is shared by PopulateData and SavePerson, so a save writes over whatever was
	''' retrieved or cleared.
	''' </summary>
	Private Person As New Person(mbAccessDatabase, mstrConn)

	Private mbPersonModified As Boolean = False
	Public Property PersonModified() As Boolean
		Get
			Return (mbPersonModified)
		End Get
		Set(ByVal Value As Boolean)
			mbPersonModified = Value
		End Set
	End Property

	Private mintPersonnelId As Integer

	Public Function PopulateData(ByVal PersonnelId As Integer)

		mintPersonnelId = PersonnelId
		Me.txtPersonId.Text = mintPersonnelId.ToString

		Cursor.Current = Cursors.WaitCursor

		' Id 0 means a new record, so there is nothing to load and the controls keep their current
		' contents.
		If mintPersonnelId = 0 Then
			Person.Clear()
			Me.Text = "New Personnel Details"
			Cursor.Current = Cursors.Default
		Else
			Person.Retrieve(PersonnelId, False)
			With Person
				Me.txtSurname.Text = .PersonSurname.ToString
				Me.txtForenames.Text = .PersonForenames.ToString
				Me.txtReportInitials.Text = .PersonReportInitials.ToString
				Me.txtTitle.Text = .PersonTitle.ToString
				Me.txtJobTitle.Text = .PersonJobTitle.ToString
				Me.txtNotes.Text = .PersonNotes.ToString
				Me.chkManagement.Checked = .PersonManagement
				Me.chkExternal.Checked = .PersonExternal
				Me.chkRetired.Checked = .PersonRetired
				Me.txtDepartment.Text = .PersonDepartment.ToString
				Me.txtCompany.Text = .PersonCompany.ToString
				Me.txtContactOffice.Text = .PersonTelOffice.ToString
				Me.txtContactHome.Text = .PersonTelHome.ToString
				Me.txtContactFax.Text = .PersonFax.ToString
				Me.txtContactMobile.Text = .PersonMobile.ToString
				Me.txtContactEmail.Text = .PersonEmail.ToString
				Me.txtContactAddress.Text = .PersonAddress.ToString
				' Two decimals with thousands separators, for example 1234.5 shows as "1,234.50".
				Me.ntxStandardRate.Text = Format(.PersonInternalRate, "#,##0.00")

			End With

			' Trim drops the leading space when forenames are empty, so "" and "Smith" give "Smith
			' - Personnel Details".
			Me.Text = Trim(Me.txtForenames.Text & " " & Me.txtSurname.Text) & " - Personnel Details"
			Cursor.Current = Cursors.Default
		End If


	End Function

	Private Sub chkExternalCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExternal.CheckedChanged

		' Company can be edited only while the person is marked external.
		Me.txtCompany.Enabled = Me.chkExternal.Checked

	End Sub

	Private Sub btnOKClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

		If Not SavePerson() Then
			MsgBox("Personnel details could not be updated.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, mstrMessageCaption)
		Else
			Me.mbPersonModified = True
		End If

		Me.Close()

	End Sub

	Private Function SavePerson()

		Dim bNew As Boolean

		' Any runtime error while copying values or updating jumps to ErrorTrap, which restores
		' the cursor and returns False.
		On Error GoTo ErrorTrap

		Cursor.Current = Cursors.WaitCursor

		With Person
			.PersonAddress = Me.txtContactAddress.Text
			.PersonCompany = Me.txtCompany.Text
			.PersonDepartment = Me.txtDepartment.Text
			.PersonEmail = Me.txtContactEmail.Text
			.PersonExternal = Me.chkExternal.Checked
			.PersonFax = Me.txtContactFax.Text
			.PersonForenames = Me.txtForenames.Text
			.PersonJobTitle = Me.txtJobTitle.Text
			.PersonManagement = Me.chkManagement.Checked
			.PersonMobile = Me.txtContactMobile.Text
			.PersonNotes = Me.txtNotes.Text
			.PersonReportInitials = Me.txtReportInitials.Text
			.PersonRetired = Me.chkRetired.Checked
			.PersonSurname = Me.txtSurname.Text
			.PersonTelHome = Me.txtContactHome.Text
			.PersonTelOffice = Me.txtContactOffice.Text
			.PersonTitle = Me.txtTitle.Text
			' An empty rate box is saved as 0.
			.PersonInternalRate = IIf(Me.ntxStandardRate.Text = "", 0, Me.ntxStandardRate.Text)
			.PersonModifiedBy = VelvidexUser.UserID

			' bNew stays False, its default, unless the Person's id is 0.
			If .PersonId = 0 Then
				bNew = True
			End If

			' On failure this message appears, and btnOKClick then shows its own message too
			' because False is returned.
			If Not .Update(mintPersonnelId, bNew) Then
				MsgBox("Could not update personnel details.", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, mstrMessageCaption)
				SavePerson = False
				Cursor.Current = Cursors.Default
				Exit Function
			End If

			' After an insert, the new id is kept so a later save passes it to Update.
			If mintPersonnelId = 0 Then
				mintPersonnelId = .PersonId
			End If

			Me.txtPersonId.Text = mintPersonnelId.ToString

		End With

		SavePerson = True
		Cursor.Current = Cursors.Default

		Exit Function

ErrorTrap:
		Cursor.Current = Cursors.Default
		SavePerson = False
		Exit Function

	End Function

	Private Sub btnCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' Clears only the flag.
		Me.mbPersonModified = False
	End Sub
End Class
