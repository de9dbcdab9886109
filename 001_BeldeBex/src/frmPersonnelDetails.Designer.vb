Partial Class frmPersonnelDetails
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		InitializeComponent()

	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents grpFieldHeader As System.Windows.Forms.GroupBox
	Friend WithEvents lblControl0 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents txtSurname As System.Windows.Forms.TextBox
	Friend WithEvents lblControl1 As System.Windows.Forms.Label
	Friend WithEvents txtForenames As System.Windows.Forms.TextBox
	Friend WithEvents lblControl2 As System.Windows.Forms.Label
	Friend WithEvents lblControl3 As System.Windows.Forms.Label
	Friend WithEvents chkManagement As System.Windows.Forms.CheckBox
	Friend WithEvents chkExternal As System.Windows.Forms.CheckBox
	Friend WithEvents txtNotes As System.Windows.Forms.TextBox
	Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
	Friend WithEvents lblControl4 As System.Windows.Forms.Label
	Friend WithEvents lblControl5 As System.Windows.Forms.Label
	Friend WithEvents lblControl7 As System.Windows.Forms.Label
	Friend WithEvents lblControl8 As System.Windows.Forms.Label
	Friend WithEvents lblControl10 As System.Windows.Forms.Label
	Friend WithEvents txtContactFax As System.Windows.Forms.TextBox
	Friend WithEvents txtContactMobile As System.Windows.Forms.TextBox
	Friend WithEvents txtContactEmail As System.Windows.Forms.TextBox
	Friend WithEvents txtContactAddress As System.Windows.Forms.TextBox
	Friend WithEvents txtTitle As System.Windows.Forms.TextBox
	Friend WithEvents txtContactOffice As System.Windows.Forms.TextBox
	Friend WithEvents txtCompany As System.Windows.Forms.TextBox
	Friend WithEvents lblControl14 As System.Windows.Forms.Label
	Friend WithEvents txtDepartment As System.Windows.Forms.TextBox
	Friend WithEvents lblControl12 As System.Windows.Forms.Label
	Friend WithEvents chkRetired As System.Windows.Forms.CheckBox
	Friend WithEvents txtPersonId As System.Windows.Forms.TextBox
	Friend WithEvents txtContactHome As System.Windows.Forms.TextBox
	Friend WithEvents grpContactDetails As System.Windows.Forms.GroupBox
	Friend WithEvents grpResourceCosts As System.Windows.Forms.GroupBox
	Friend WithEvents lblControl15 As System.Windows.Forms.Label
	Friend WithEvents ntxStandardRate As EvvaRel.EvvaRel
	Friend WithEvents lblControl16 As System.Windows.Forms.Label
	Friend WithEvents lblControl18 As System.Windows.Forms.Label
	Friend WithEvents lblControl19 As System.Windows.Forms.Label
	Friend WithEvents txtReportInitials As System.Windows.Forms.TextBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPersonnelDetails))
		Me.grpFieldHeader = New System.Windows.Forms.GroupBox
		Me.txtReportInitials = New System.Windows.Forms.TextBox
		Me.lblControl19 = New System.Windows.Forms.Label
		Me.txtPersonId = New System.Windows.Forms.TextBox
		Me.chkRetired = New System.Windows.Forms.CheckBox
		Me.txtDepartment = New System.Windows.Forms.TextBox
		Me.lblControl12 = New System.Windows.Forms.Label
		Me.txtTitle = New System.Windows.Forms.TextBox
		Me.txtContactHome = New System.Windows.Forms.TextBox
		Me.txtJobTitle = New System.Windows.Forms.TextBox
		Me.lblControl4 = New System.Windows.Forms.Label
		Me.chkManagement = New System.Windows.Forms.CheckBox
		Me.lblControl3 = New System.Windows.Forms.Label
		Me.txtNotes = New System.Windows.Forms.TextBox
		Me.lblControl2 = New System.Windows.Forms.Label
		Me.lblControl1 = New System.Windows.Forms.Label
		Me.txtForenames = New System.Windows.Forms.TextBox
		Me.lblControl0 = New System.Windows.Forms.Label
		Me.txtSurname = New System.Windows.Forms.TextBox
		Me.txtCompany = New System.Windows.Forms.TextBox
		Me.lblControl14 = New System.Windows.Forms.Label
		Me.txtContactAddress = New System.Windows.Forms.TextBox
		Me.lblControl18 = New System.Windows.Forms.Label
		Me.txtContactEmail = New System.Windows.Forms.TextBox
		Me.lblControl8 = New System.Windows.Forms.Label
		Me.txtContactMobile = New System.Windows.Forms.TextBox
		Me.lblControl7 = New System.Windows.Forms.Label
		Me.txtContactFax = New System.Windows.Forms.TextBox
		Me.lblControl5 = New System.Windows.Forms.Label
		Me.chkExternal = New System.Windows.Forms.CheckBox
		Me.txtContactOffice = New System.Windows.Forms.TextBox
		Me.lblControl10 = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.grpContactDetails = New System.Windows.Forms.GroupBox
		Me.grpResourceCosts = New System.Windows.Forms.GroupBox
		Me.lblControl16 = New System.Windows.Forms.Label
		Me.ntxStandardRate = New EvvaRel.EvvaRel
		Me.lblControl15 = New System.Windows.Forms.Label
		Me.grpFieldHeader.SuspendLayout()
		Me.grpContactDetails.SuspendLayout()
		Me.grpResourceCosts.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpFieldHeader
		'
		Me.grpFieldHeader.BackColor = System.Drawing.SystemColors.Control
		Me.grpFieldHeader.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtReportInitials, Me.lblControl19, Me.txtPersonId, Me.chkRetired, Me.txtDepartment, Me.lblControl12, Me.txtContactHome, Me.txtJobTitle, Me.lblControl4, Me.chkManagement, Me.lblControl3, Me.txtNotes, Me.lblControl1, Me.txtForenames, Me.lblControl0, Me.txtSurname, Me.lblControl2, Me.txtTitle})
		Me.grpFieldHeader.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.grpFieldHeader.Location = New System.Drawing.Point(8, 8)
		Me.grpFieldHeader.Name = "grpFieldHeader"
		Me.grpFieldHeader.Size = New System.Drawing.Size(328, 336)
		Me.grpFieldHeader.TabIndex = 0
		Me.grpFieldHeader.TabStop = False
		Me.grpFieldHeader.Text = "Details"
		'
		'txtReportInitials
		'
		Me.txtReportInitials.Location = New System.Drawing.Point(104, 112)
		Me.txtReportInitials.MaxLength = 30
		Me.txtReportInitials.Name = "txtReportInitials"
		Me.txtReportInitials.Size = New System.Drawing.Size(64, 20)
		Me.txtReportInitials.TabIndex = 3
		Me.txtReportInitials.Text = ""
		'
		'lblControl19
		'
		Me.lblControl19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl19.Location = New System.Drawing.Point(16, 112)
		Me.lblControl19.Name = "lblControl19"
		Me.lblControl19.Size = New System.Drawing.Size(96, 23)
		Me.lblControl19.TabIndex = 57
		Me.lblControl19.Text = "Task initials"
		'
		'txtPersonId
		'
		Me.txtPersonId.Location = New System.Drawing.Point(56, 280)
		Me.txtPersonId.MaxLength = 30
		Me.txtPersonId.Name = "txtPersonId"
		Me.txtPersonId.ReadOnly = True
		Me.txtPersonId.Size = New System.Drawing.Size(32, 20)
		Me.txtPersonId.TabIndex = 55
		Me.txtPersonId.Text = ""
		Me.txtPersonId.Visible = False
		'
		'chkRetired
		'
		Me.chkRetired.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkRetired.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRetired.Location = New System.Drawing.Point(24, 256)
		Me.chkRetired.Name = "chkRetired"
		Me.chkRetired.Size = New System.Drawing.Size(64, 24)
		Me.chkRetired.TabIndex = 54
		Me.chkRetired.Text = "Retired"
		Me.chkRetired.Visible = False
		'
		'txtDepartment
		'
		Me.txtDepartment.Location = New System.Drawing.Point(104, 192)
		Me.txtDepartment.MaxLength = 100
		Me.txtDepartment.Name = "txtDepartment"
		Me.txtDepartment.Size = New System.Drawing.Size(208, 20)
		Me.txtDepartment.TabIndex = 6
		Me.txtDepartment.Text = ""
		'
		'lblControl12
		'
		Me.lblControl12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl12.Location = New System.Drawing.Point(16, 192)
		Me.lblControl12.Name = "lblControl12"
		Me.lblControl12.Size = New System.Drawing.Size(80, 16)
		Me.lblControl12.TabIndex = 53
		Me.lblControl12.Text = "Department"
		'
		'txtTitle
		'
		Me.txtTitle.Location = New System.Drawing.Point(104, 16)
		Me.txtTitle.MaxLength = 30
		Me.txtTitle.Name = "txtTitle"
		Me.txtTitle.Size = New System.Drawing.Size(64, 20)
		Me.txtTitle.TabIndex = 0
		Me.txtTitle.Text = ""
		'
		'txtContactHome
		'
		Me.txtContactHome.Location = New System.Drawing.Point(24, 280)
		Me.txtContactHome.MaxLength = 20
		Me.txtContactHome.Name = "txtContactHome"
		Me.txtContactHome.ReadOnly = True
		Me.txtContactHome.Size = New System.Drawing.Size(32, 20)
		Me.txtContactHome.TabIndex = 10
		Me.txtContactHome.Text = ""
		Me.txtContactHome.Visible = False
		Me.txtContactHome.WordWrap = False
		'
		'txtJobTitle
		'
		Me.txtJobTitle.Location = New System.Drawing.Point(104, 160)
		Me.txtJobTitle.MaxLength = 100
		Me.txtJobTitle.Name = "txtJobTitle"
		Me.txtJobTitle.Size = New System.Drawing.Size(208, 20)
		Me.txtJobTitle.TabIndex = 5
		Me.txtJobTitle.Text = ""
		'
		'lblControl4
		'
		Me.lblControl4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl4.Location = New System.Drawing.Point(16, 160)
		Me.lblControl4.Name = "lblControl4"
		Me.lblControl4.Size = New System.Drawing.Size(80, 16)
		Me.lblControl4.TabIndex = 39
		Me.lblControl4.Text = "Job Title"
		'
		'chkManagement
		'
		Me.chkManagement.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkManagement.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkManagement.Location = New System.Drawing.Point(16, 134)
		Me.chkManagement.Name = "chkManagement"
		Me.chkManagement.Size = New System.Drawing.Size(102, 24)
		Me.chkManagement.TabIndex = 4
		Me.chkManagement.Text = "Management"
		Me.chkManagement.TextAlign = System.Drawing.ContentAlignment.TopLeft
		'
		'lblControl3
		'
		Me.lblControl3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl3.Location = New System.Drawing.Point(16, 224)
		Me.lblControl3.Name = "lblControl3"
		Me.lblControl3.Size = New System.Drawing.Size(64, 23)
		Me.lblControl3.TabIndex = 26
		Me.lblControl3.Text = "Notes"
		'
		'txtNotes
		'
		Me.txtNotes.AcceptsReturn = True
		Me.txtNotes.Location = New System.Drawing.Point(104, 224)
		Me.txtNotes.MaxLength = 500
		Me.txtNotes.Multiline = True
		Me.txtNotes.Name = "txtNotes"
		Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtNotes.Size = New System.Drawing.Size(208, 96)
		Me.txtNotes.TabIndex = 7
		Me.txtNotes.Text = ""
		'
		'lblControl2
		'
		Me.lblControl2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl2.Location = New System.Drawing.Point(16, 16)
		Me.lblControl2.Name = "lblControl2"
		Me.lblControl2.Size = New System.Drawing.Size(64, 23)
		Me.lblControl2.TabIndex = 24
		Me.lblControl2.Text = "Title"
		'
		'lblControl1
		'
		Me.lblControl1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl1.Location = New System.Drawing.Point(16, 80)
		Me.lblControl1.Name = "lblControl1"
		Me.lblControl1.Size = New System.Drawing.Size(64, 23)
		Me.lblControl1.TabIndex = 22
		Me.lblControl1.Text = "Forenames"
		'
		'txtForenames
		'
		Me.txtForenames.Location = New System.Drawing.Point(104, 80)
		Me.txtForenames.MaxLength = 50
		Me.txtForenames.Name = "txtForenames"
		Me.txtForenames.Size = New System.Drawing.Size(208, 20)
		Me.txtForenames.TabIndex = 2
		Me.txtForenames.Text = ""
		'
		'lblControl0
		'
		Me.lblControl0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl0.Location = New System.Drawing.Point(16, 48)
		Me.lblControl0.Name = "lblControl0"
		Me.lblControl0.Size = New System.Drawing.Size(64, 23)
		Me.lblControl0.TabIndex = 20
		Me.lblControl0.Text = "Surname"
		'
		'txtSurname
		'
		Me.txtSurname.Location = New System.Drawing.Point(104, 48)
		Me.txtSurname.MaxLength = 50
		Me.txtSurname.Name = "txtSurname"
		Me.txtSurname.Size = New System.Drawing.Size(208, 20)
		Me.txtSurname.TabIndex = 1
		Me.txtSurname.Text = ""
		'
		'txtCompany
		'
		Me.txtCompany.Location = New System.Drawing.Point(88, 16)
		Me.txtCompany.MaxLength = 100
		Me.txtCompany.Name = "txtCompany"
		Me.txtCompany.Size = New System.Drawing.Size(208, 20)
		Me.txtCompany.TabIndex = 0
		Me.txtCompany.Text = ""
		'
		'lblControl14
		'
		Me.lblControl14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl14.Location = New System.Drawing.Point(16, 16)
		Me.lblControl14.Name = "lblControl14"
		Me.lblControl14.Size = New System.Drawing.Size(72, 16)
		Me.lblControl14.TabIndex = 51
		Me.lblControl14.Text = "Organisation"
		'
		'txtContactAddress
		'
		Me.txtContactAddress.AcceptsReturn = True
		Me.txtContactAddress.Location = New System.Drawing.Point(88, 192)
		Me.txtContactAddress.MaxLength = 200
		Me.txtContactAddress.Multiline = True
		Me.txtContactAddress.Name = "txtContactAddress"
		Me.txtContactAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtContactAddress.Size = New System.Drawing.Size(208, 72)
		Me.txtContactAddress.TabIndex = 6
		Me.txtContactAddress.Text = ""
		'
		'lblControl18
		'
		Me.lblControl18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl18.Location = New System.Drawing.Point(16, 160)
		Me.lblControl18.Name = "lblControl18"
		Me.lblControl18.Size = New System.Drawing.Size(64, 23)
		Me.lblControl18.TabIndex = 49
		Me.lblControl18.Text = "E-mail"
		'
		'txtContactEmail
		'
		Me.txtContactEmail.Location = New System.Drawing.Point(88, 160)
		Me.txtContactEmail.MaxLength = 100
		Me.txtContactEmail.Name = "txtContactEmail"
		Me.txtContactEmail.Size = New System.Drawing.Size(208, 20)
		Me.txtContactEmail.TabIndex = 5
		Me.txtContactEmail.Text = ""
		Me.txtContactEmail.WordWrap = False
		'
		'lblControl8
		'
		Me.lblControl8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl8.Location = New System.Drawing.Point(16, 128)
		Me.lblControl8.Name = "lblControl8"
		Me.lblControl8.Size = New System.Drawing.Size(56, 23)
		Me.lblControl8.TabIndex = 47
		Me.lblControl8.Text = "Mobile"
		'
		'txtContactMobile
		'
		Me.txtContactMobile.Location = New System.Drawing.Point(88, 128)
		Me.txtContactMobile.MaxLength = 20
		Me.txtContactMobile.Name = "txtContactMobile"
		Me.txtContactMobile.Size = New System.Drawing.Size(208, 20)
		Me.txtContactMobile.TabIndex = 4
		Me.txtContactMobile.Text = ""
		Me.txtContactMobile.WordWrap = False
		'
		'lblControl7
		'
		Me.lblControl7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl7.Location = New System.Drawing.Point(16, 96)
		Me.lblControl7.Name = "lblControl7"
		Me.lblControl7.Size = New System.Drawing.Size(56, 23)
		Me.lblControl7.TabIndex = 45
		Me.lblControl7.Text = "Fax"
		'
		'txtContactFax
		'
		Me.txtContactFax.Location = New System.Drawing.Point(88, 96)
		Me.txtContactFax.MaxLength = 20
		Me.txtContactFax.Name = "txtContactFax"
		Me.txtContactFax.Size = New System.Drawing.Size(208, 20)
		Me.txtContactFax.TabIndex = 3
		Me.txtContactFax.Text = ""
		Me.txtContactFax.WordWrap = False
		'
		'lblControl5
		'
		Me.lblControl5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl5.Location = New System.Drawing.Point(16, 66)
		Me.lblControl5.Name = "lblControl5"
		Me.lblControl5.Size = New System.Drawing.Size(64, 16)
		Me.lblControl5.TabIndex = 41
		Me.lblControl5.Text = "Office tel."
		'
		'chkExternal
		'
		Me.chkExternal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkExternal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExternal.Location = New System.Drawing.Point(15, 42)
		Me.chkExternal.Name = "chkExternal"
		Me.chkExternal.Size = New System.Drawing.Size(87, 16)
		Me.chkExternal.TabIndex = 1
		Me.chkExternal.Text = "External"
		Me.chkExternal.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'txtContactOffice
		'
		Me.txtContactOffice.Location = New System.Drawing.Point(88, 64)
		Me.txtContactOffice.MaxLength = 20
		Me.txtContactOffice.Name = "txtContactOffice"
		Me.txtContactOffice.Size = New System.Drawing.Size(208, 20)
		Me.txtContactOffice.TabIndex = 2
		Me.txtContactOffice.Text = ""
		Me.txtContactOffice.WordWrap = False
		'
		'lblControl10
		'
		Me.lblControl10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl10.Location = New System.Drawing.Point(16, 200)
		Me.lblControl10.Name = "lblControl10"
		Me.lblControl10.Size = New System.Drawing.Size(72, 23)
		Me.lblControl10.TabIndex = 19
		Me.lblControl10.Text = "Address"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.btnCancel.Location = New System.Drawing.Point(568, 352)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "Cancel"
		'
		'btnOK
		'
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.btnOK.Location = New System.Drawing.Point(488, 352)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "OK"
		'
		'grpContactDetails
		'
		Me.grpContactDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCompany, Me.lblControl5, Me.txtContactOffice, Me.lblControl7, Me.txtContactFax, Me.lblControl8, Me.txtContactMobile, Me.lblControl18, Me.txtContactEmail, Me.lblControl10, Me.txtContactAddress, Me.lblControl14, Me.chkExternal})
		Me.grpContactDetails.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.grpContactDetails.Location = New System.Drawing.Point(344, 64)
		Me.grpContactDetails.Name = "grpContactDetails"
		Me.grpContactDetails.Size = New System.Drawing.Size(304, 280)
		Me.grpContactDetails.TabIndex = 2
		Me.grpContactDetails.TabStop = False
		Me.grpContactDetails.Text = "Contact Details"
		'
		'grpResourceCosts
		'
		Me.grpResourceCosts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblControl16, Me.ntxStandardRate, Me.lblControl15})
		Me.grpResourceCosts.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.grpResourceCosts.Location = New System.Drawing.Point(344, 8)
		Me.grpResourceCosts.Name = "grpResourceCosts"
		Me.grpResourceCosts.Size = New System.Drawing.Size(304, 52)
		Me.grpResourceCosts.TabIndex = 1
		Me.grpResourceCosts.TabStop = False
		Me.grpResourceCosts.Text = "Resource Cost Rates"
		'
		'lblControl16
		'
		Me.lblControl16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl16.Location = New System.Drawing.Point(196, 18)
		Me.lblControl16.Name = "lblControl16"
		Me.lblControl16.Size = New System.Drawing.Size(64, 23)
		Me.lblControl16.TabIndex = 56
		Me.lblControl16.Text = "per hour"
		'
		'ntxStandardRate
		'
		Me.ntxStandardRate.AllowBlank = False
		Me.ntxStandardRate.DecimalPlaces = 2
		Me.ntxStandardRate.Location = New System.Drawing.Point(104, 16)
		Me.ntxStandardRate.MaxLength = 15
		Me.ntxStandardRate.MaxValue = New Decimal(New Integer() {1215752192, 23, 0, 0})
		Me.ntxStandardRate.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.ntxStandardRate.Name = "ntxStandardRate"
		Me.ntxStandardRate.Size = New System.Drawing.Size(88, 20)
		Me.ntxStandardRate.TabIndex = 55
		Me.ntxStandardRate.Text = ""
		Me.ntxStandardRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ntxStandardRate.ThousandSeparator = True
		Me.ntxStandardRate.WordWrap = False
		'
		'lblControl15
		'
		Me.lblControl15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControl15.Location = New System.Drawing.Point(24, 18)
		Me.lblControl15.Name = "lblControl15"
		Me.lblControl15.Size = New System.Drawing.Size(80, 16)
		Me.lblControl15.TabIndex = 54
		Me.lblControl15.Text = "Standard Rate"
		'
		'frmPersonnelDetails
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(658, 384)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpResourceCosts, Me.grpContactDetails, Me.grpFieldHeader, Me.btnOK, Me.btnCancel})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MaximumSize = New System.Drawing.Size(664, 416)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(664, 416)
		Me.Name = "frmPersonnelDetails"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Personnel Details"
		Me.grpFieldHeader.ResumeLayout(False)
		Me.grpContactDetails.ResumeLayout(False)
		Me.grpResourceCosts.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
