' The settings file that SaveNewConfigParameters writes and PopulateConfigParameters reads
' (from the tests' bin folder, which is Application.StartupPath), and the Locate Database dialog.
Public Class ConfigurationTests

    ''' <summary>
    ''' Written as the provider by SaveSettings and expected back as both mstrConn and
    ''' mstrDatabaseProvider.
    ''' </summary>
    Private Const CONNECTION As String = "Data Source=127.0.0.1,14339;Initial Catalog=welleRio;User ID=welleRio;Password=welleRio"
    ''' <summary>
    ''' Both files live beside the test binaries. A settings file may already be there, so tests
    ''' save and restore it.
    ''' </summary>
    Private ReadOnly mstrSettings As String = Path.Combine(Application.StartupPath, "WelleRioConfiguration.xml")
    Private ReadOnly mstrPreferences As String = Path.Combine(Application.StartupPath, "welleRioPreferences.xml")

    ' Globals as they are before Sub Main reads the settings.
    Private Shared Sub ClearGlobals()
        ' Resets the globals so every value checked afterwards must have come from the file.
        mbAccessDatabase = False
        mstrDatabasePath = Nothing
        mstrConn = ""
        mstrDatabaseProvider = ""
        mstrDatabasePassword = ""
        mstrUserName = ""
    End Sub

    ' Writes the settings file through SaveNewConfigParameters.
    Friend Sub SaveSettings(ByVal strDatabasePath As String, Optional ByVal strConnection As String = CONNECTION)
        ClearGlobals()
        ' The application path the save works from, ending in a backslash.
        mstrApplicationPath = Application.StartupPath & "\"
        mstrDatabasePath = strDatabasePath
        mstrDatabaseProvider = strConnection
        Assert.True(SaveNewConfigParameters())
        ' Cleared again, so that the asserts after PopulateConfigParameters see only what it read
        ' back.
        ClearGlobals()
    End Sub

    ' Runs a test and then puts back the settings file of the bin folder.
    Friend Sub KeepingSettingsFile(ByVal objTest As Action)
        ' Nothing means there was no file before the test. In that case Finally deletes the one
        ' the test wrote; otherwise it puts back the saved bytes.
        Dim bytSaved As Byte() = If(File.Exists(mstrSettings), File.ReadAllBytes(mstrSettings), Nothing)
        Try
            objTest()
        Finally
            If bytSaved Is Nothing Then File.Delete(mstrSettings) Else File.WriteAllBytes(mstrSettings, bytSaved)
            File.Delete(mstrPreferences)
        End Try
    End Sub

    <Fact>
    Public Sub SavedSettingsAndPreferredUsernameAreReadBack()
        KeepingSettingsFile(
            Sub()
                Using objDriver As New DialogDriver()
                    ' Closes Locate Database if it opens. The empty message list shows reading
                    ' needed no dialog.
                    objDriver.Answer(Of frmWelleRioLocateDatabase)(Sub(f) f.Close())
                    SaveSettings("welleRio-saved")
                    ' A save with a non-empty path records the SQL database type.
                    Assert.Contains("<DatabaseType>SQL</DatabaseType>", File.ReadAllText(mstrSettings))
                    ' A DataSet-style preferences file. PopulateConfigParameters reads its
                    ' Username into mstrUserName.
                    File.WriteAllText(mstrPreferences, "<?xml version=""1.0"" standalone=""yes""?>" & vbLf & "<NewDataSet>" & vbLf &
                        "  <UserParameters>" & vbLf & "    <Username>admin</Username>" & vbLf & "  </UserParameters>" & vbLf & "</NewDataSet>")

                    Assert.True(LoginTests.CallModule("PopulateConfigParameters"))
                    Assert.False(mbAccessDatabase)
                    Assert.Equal("welleRio-saved", mstrDatabasePath)
                    Assert.Equal(CONNECTION, mstrConn)
                    Assert.Equal(CONNECTION, mstrDatabaseProvider)
                    Assert.Equal("admin", mstrUserName)
                    Assert.Empty(objDriver.Messages)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub LocateDatabaseDialogStopsOnCancelAndSavesAChosenFile()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "welleRio-locate-" & Guid.NewGuid().ToString("N"))
        Dim strChosen As String = Path.Combine(strFolder, "welleRio.mdb")
        Directory.CreateDirectory(strFolder)
        File.WriteAllText(strChosen, "")
        KeepingSettingsFile(
            Sub()
                Using objDriver As New DialogDriver()
                    ' An empty database path makes PopulateConfigParameters open Locate Database.
                    SaveSettings("")

                    ' BeginInvoke runs the click once the dialog is showing. Cancel makes
                    ' PopulateConfigParameters return False with the message.
                    objDriver.Answer(Of frmWelleRioLocateDatabase)(Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.btnCancel.PerformClick)))
                    Assert.False(LoginTests.CallModule("PopulateConfigParameters"))
                    Assert.Equal({"WelleRio could not be started as connection to database has not been initialised."}, objDriver.Messages)

                    ClearGlobals()
                    objDriver.Answer(Of frmWelleRioLocateDatabase)(
                        Sub(f)
                            ' The file dialog opened by Find Database is answered by a timer, and
                            ' the chosen file becomes mstrDatabasePath.
                            AnswerOpenFileDialog(strChosen)
                            f.BeginInvoke(New MethodInvoker(AddressOf f.btnFindDatabase.PerformClick))
                        End Sub)
                    Assert.True(LoginTests.CallModule("PopulateConfigParameters"))
                    Assert.Equal(strChosen, mstrDatabasePath)

                    ClearGlobals()
                    ' The dialog is closed without a choice, yet the same path and connection come
                    ' back, so the earlier choice was saved. Only the Cancel message is recorded
                    ' across all three runs.
                    objDriver.Answer(Of frmWelleRioLocateDatabase)(Sub(f) f.Close())
                    Assert.True(LoginTests.CallModule("PopulateConfigParameters"))
                    Assert.Equal(strChosen, mstrDatabasePath)
                    Assert.Equal(CONNECTION, mstrConn)
                    Assert.Single(objDriver.Messages)
                End Using
            End Sub)
        ' Runs after KeepingSettingsFile has put the settings back.
        Directory.Delete(strFolder, True)
    End Sub

    ' Types a file name into Mono's open-file dialog (a CommonDialog+DialogForm) and presses its Open button.
    Private Shared Sub AnswerOpenFileDialog(ByVal strFile As String)
        ' The file dialog opens only after Find Database is pressed, so the timer polls every 50
        ' ms. Disposing it after the first hit stops further ticks.
        Dim objTimer As New Timer With {.Interval = 50}
        AddHandler objTimer.Tick,
            Sub()
                Dim objForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "DialogForm")
                If objForm Is Nothing Then Exit Sub
                objTimer.Dispose()
                Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                ' Mono's DialogForm keeps its FileDialog in the private field owner. The name box
                ' and Open button are private fields of FileDialog.
                Dim objDialog As Object = objForm.GetType().GetField("owner", flags).GetValue(objForm)
                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(objDialog), ComboBox).Text = strFile
                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(objDialog), Button).PerformClick()
            End Sub
        objTimer.Start()
    End Sub

End Class
