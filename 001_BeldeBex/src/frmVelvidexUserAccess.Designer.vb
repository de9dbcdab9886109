Partial Class frmVelvidexUserAccess
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpAccess As System.Windows.Forms.GroupBox
    Friend WithEvents imgListTreeviews As System.Windows.Forms.ImageList
    Friend WithEvents tvwStructure As System.Windows.Forms.TreeView
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmVelvidexUserAccess))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpAccess = New System.Windows.Forms.GroupBox
        Me.tvwStructure = New System.Windows.Forms.TreeView
        Me.imgListTreeviews = New System.Windows.Forms.ImageList(Me.components)
        Me.grpAccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnOK.Location = New System.Drawing.Point(240, 416)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCancel.Location = New System.Drawing.Point(320, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'grpAccess
        '
        Me.grpAccess.Controls.AddRange(New System.Windows.Forms.Control() {Me.tvwStructure})
        Me.grpAccess.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.grpAccess.Location = New System.Drawing.Point(8, 8)
        Me.grpAccess.Name = "grpAccess"
        Me.grpAccess.Size = New System.Drawing.Size(384, 400)
        Me.grpAccess.TabIndex = 0
        Me.grpAccess.TabStop = False
        Me.grpAccess.Text = "Organisation Structure"
        '
        'tvwStructure
        '
        Me.tvwStructure.AllowDrop = True
        Me.tvwStructure.BackColor = System.Drawing.SystemColors.Window
        Me.tvwStructure.CheckBoxes = True
        Me.tvwStructure.HideSelection = False
        Me.tvwStructure.ImageList = Me.imgListTreeviews
        Me.tvwStructure.Indent = 19
        Me.tvwStructure.ItemHeight = 18
        Me.tvwStructure.Location = New System.Drawing.Point(8, 16)
        Me.tvwStructure.Name = "tvwStructure"
        Me.tvwStructure.Size = New System.Drawing.Size(368, 376)
        Me.tvwStructure.TabIndex = 0
        '
        'imgListTreeviews
        '
        Me.imgListTreeviews.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgListTreeviews.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListTreeviews.ImageStream = CType(resources.GetObject("imgListTreeviews.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListTreeviews.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmVelvidexUserAccess
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 446)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpAccess, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVelvidexUserAccess"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WelleRio User Access Level Settings"
        Me.grpAccess.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
