Public Class frmWelleRioLocateDatabase
    Dim strDatabasePath As String

    Private Sub btnFindDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindDatabase.Click

        Dim strFile As String
        Dim strDBPath As String

        Dim tdlgDatabase As New System.Windows.Forms.OpenFileDialog()

        Dim nRetVal As Integer
        Dim nRetVal1 As Integer

        'Set the initial default file path
        tdlgDatabase.InitialDirectory = "c:\My Documents"

        'Set the dialog title
        tdlgDatabase.Title = " Documents"
        ' Set the filter
        tdlgDatabase.Filter = "WelleRio Access Database|welleRio.mdb"
        ' Set the filter index
        tdlgDatabase.FilterIndex = 1
        tdlgDatabase.RestoreDirectory = True

        ' Show the dialog box and make sure the user selects a file, otherwise exit the sub
        If tdlgDatabase.ShowDialog() = DialogResult.OK Then
            strFile = tdlgDatabase.FileName
        Else
            Exit Sub
        End If


        If strFile <> "" Then
            strDatabasePath = strFile
            strDBPath = mstrDatabasePath
            mstrDatabasePath = strDatabasePath

            'Now only one value to save which is the location of the database
            'If the save fails, restore the previous location
            If modWelleRioLogin.SaveNewConfigParameters = False Then
                mstrDatabasePath = strDBPath
            Else
                Me.Close()
            End If

        Else
            btnCancel.Focus()
        End If


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        MsgBox("WelleRio could not be started as connection to database has not been initialised.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, mstrMessageCaption)
    End Sub
End Class
