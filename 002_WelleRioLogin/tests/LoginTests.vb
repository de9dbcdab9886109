' The login form and the user check that Sub Main runs before it starts the main application.
Public Class LoginTests

    ' Calls one of the module's private functions, as Sub Main does.
    Friend Shared Function CallModule(ByVal strName As String) As Boolean
        ' Only non-public Shared members of modWelleRioLogin are searched. They are invoked
        ' without arguments and their result is read as a Boolean.
        Return CBool(GetType(modWelleRioLogin).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing))
    End Function

    ' The user id Sub Main would start the main application with ("" when it stops).
    Private Shared Function LaunchId(ByVal strUser As String, ByVal strPassword As String) As String
        ' Cleared first so an id left by an earlier call is not taken as this call's result.
        mstrUserId = ""
        mstrUserName = strUser
        mstrPassword = strPassword
        Dim bChecked As Boolean = CallModule("CheckDatabaseUserTable")
        ' An id counts only when the check passed and also set one.
        Return If(bChecked AndAlso mstrUserId <> "", mstrUserId, "")
    End Function

    <Fact>
    Public Sub UserCheckGivesTheIdOnlyForTheRightPasswordOfAnEnabledUser()
        Using objSql As New SqlStandIn(), objDriver As New DialogDriver()
            ' A disabled user. User 1 is already in the database without being inserted here.
            objSql.Scalar("INSERT INTO mntUser (mntUserId, mntUserName, mntUserPassword, mntUserDisabled) VALUES (2, 'leaver', 'leaver1', 1)")
            mbAccessDatabase = False
            mstrConn = objSql.ConnectionString

            Assert.Equal("1", LaunchId("admin", "welleRio1"))
            Assert.Empty(objDriver.Messages)

            ' A wrong password, a disabled user and an unknown name each give "" and one message,
            ' in that order.
            Assert.Equal("", LaunchId("admin", "welleRio2"))
            Assert.Equal("", LaunchId("leaver", "leaver1"))
            ' The apostrophe in the name still ends as an unknown user, not as a failed query.
            Assert.Equal("", LaunchId("o'nobody", "welleRio1"))
            Assert.Equal({"Incorrect password details entered.", "User account has been disabled.",
                          "Unrecognised user details entered."}, objDriver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub LoginFormRefusesAnEmptyUsernameAndKeepsAGivenOne()
        Using objDriver As New DialogDriver(), fLogin As New frmWelleRioLogin
            Dim bOpenAfterRefusal As Boolean
            mstrUserName = ""
            mstrPassword = ""
            ' BeginInvoke runs the clicks once ShowDialog's loop is running. The first OK, with an
            ' empty name, must leave the form open and the name global empty.
            objDriver.Answer(Of frmWelleRioLogin)(
                Sub(f) f.BeginInvoke(New MethodInvoker(
                    Sub()
                        f.txtPassword.Text = "welleRio1"
                        f.btnOK.PerformClick()
                        bOpenAfterRefusal = f.Visible AndAlso mstrUserName = ""
                        f.txtUsername.Text = "admin"
                        f.btnOK.PerformClick()
                        ' Closes the form only if OK left it open, so ShowDialog always returns.
                        If f.Visible Then f.Close()
                    End Sub)))
            fLogin.ShowDialog()

            Assert.True(bOpenAfterRefusal)
            Assert.Equal({"Please enter a username for the application."}, objDriver.Messages)
            Assert.Equal("admin", mstrUserName)
            Assert.Equal("welleRio1", mstrPassword)
        End Using
    End Sub

    <Fact>
    Public Sub MainStartsTheApplicationWithTheUserIdAndThePasswordEachAsOneArgument()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "welleRio-main-" & Guid.NewGuid().ToString("N"))
        Dim strArguments As String = Path.Combine(strFolder, "arguments.txt")
        Directory.CreateDirectory(strFolder)
        ' The application started is a script that writes one argument a line.
        File.WriteAllText(Path.Combine(strFolder, "main.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArguments & """" & vbLf)
        ' The script must be executable before Main can start it.
        Process.Start("chmod", "+x """ & Path.Combine(strFolder, "main.exe") & """").WaitForExit()
        Dim objSettings As New ConfigurationTests()
        Call objSettings.KeepingSettingsFile(
            Sub()
                Using objSql As New SqlStandIn(), objDriver As New DialogDriver()
                    ' User 2's password contains a space.
                    objSql.Scalar("INSERT INTO mntUser (mntUserId, mntUserName, mntUserPassword, mntUserDisabled) VALUES (2, 'jbloggs', 'two words', 0)")
                    objSettings.SaveSettings("welleRio", objSql.ConnectionString)
                    ' The launch path is given without an extension, and the script is named with
                    ' .exe, so the start must add it.
                    mstrApplication = Path.Combine(strFolder, "main")
                    objDriver.Answer(Of frmWelleRioLogin)(
                        Sub(f) f.BeginInvoke(New MethodInvoker(
                            Sub()
                                f.txtUsername.Text = "jbloggs"
                                f.txtPassword.Text = "two words"
                                f.btnOK.PerformClick()
                            End Sub)))
                    ' Main reads the saved settings, shows the login form (answered above), checks
                    ' the user and starts the script.
                    Main()
                    ' The script runs as a separate process, so the test waits up to 100 × 100 ms
                    ' for its output.
                    For intWait As Integer = 1 To 100
                        If File.Exists(strArguments) Then Exit For
                        Threading.Thread.Sleep(100)
                    Next
                    ' The id and the password each arrive as one argument; the space did not split
                    ' the password.
                    Assert.Equal({"/user=2", "/pwd=two words"}, File.ReadAllLines(strArguments))
                    Assert.Empty(objDriver.Messages)
                End Using
            End Sub)
        ' Puts back the launch name the other tests expect.
        mstrApplication = "Lornero WelleRio"
        Directory.Delete(strFolder, True)
    End Sub

End Class
