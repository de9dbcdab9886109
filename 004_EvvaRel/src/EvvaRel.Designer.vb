Partial Class EvvaRel
    Inherits System.Windows.Forms.TextBox

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MaxLength = 5
        Me.Name = "EvvaRel"
        Me.Size = New System.Drawing.Size(60, 20)
        Me.WordWrap = False
    End Sub

End Class
