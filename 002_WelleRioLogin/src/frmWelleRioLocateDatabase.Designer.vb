Partial Class frmWelleRioLocateDatabase
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnFindDatabase As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWelleRioLocateDatabase))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpDatabase = New System.Windows.Forms.GroupBox
        Me.btnFindDatabase = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpDatabase.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCancel.Location = New System.Drawing.Point(248, 76)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'grpDatabase
        '
        Me.grpDatabase.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnFindDatabase})
        Me.grpDatabase.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.grpDatabase.Location = New System.Drawing.Point(7, 8)
        Me.grpDatabase.Name = "grpDatabase"
        Me.grpDatabase.Size = New System.Drawing.Size(304, 62)
        Me.grpDatabase.TabIndex = 3
        Me.grpDatabase.TabStop = False
        Me.grpDatabase.Text = "Please initialise the location of the welleRio database"
        '
        'btnFindDatabase
        '
        Me.btnFindDatabase.BackColor = System.Drawing.SystemColors.Control
        Me.btnFindDatabase.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnFindDatabase.Location = New System.Drawing.Point(72, 24)
        Me.btnFindDatabase.Name = "btnFindDatabase"
        Me.btnFindDatabase.Size = New System.Drawing.Size(160, 23)
        Me.btnFindDatabase.TabIndex = 2
        Me.btnFindDatabase.Text = "Locate welleRio Database"
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnOK.Location = New System.Drawing.Point(160, 76)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.Visible = False
        '
        'frmWelleRioLocateDatabase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 104)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.grpDatabase, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelleRioLocateDatabase"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WelleRio Database Connection"
        Me.grpDatabase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
