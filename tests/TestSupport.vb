' Helpers shared by the VB test projects (linked into each): the SQL Server stand-in of stubs/SqlServer
' started on a free loopback port with a new data file, and a driver that answers the modal dialogs and
' message boxes that a test's path opens.

Public Class SqlStandIn
    Implements IDisposable

    Public ReadOnly ConnectionString As String
    Public ReadOnly RepositoryRoot As String
    Private ReadOnly mobjProcess As Process
    Private ReadOnly mstrDataFile As String

    Public Sub New()
        RepositoryRoot = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(RepositoryRoot, "database", "welleRio.sql"))
            RepositoryRoot = Path.GetDirectoryName(RepositoryRoot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim objListener As New TcpListener(IPAddress.Loopback, 0)
        objListener.Start()
        Dim intPort As Integer = CType(objListener.LocalEndpoint, IPEndPoint).Port
        objListener.Stop()
        mstrDataFile = Path.Combine(Path.GetTempPath(), "welleRio-test-" & Guid.NewGuid().ToString("N") & ".db")
        Dim objStart As New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} ""{2}"" ""{3}""",
            Path.Combine(RepositoryRoot, "stubs", "SqlServer", "bin", "Release", "net10.0", "SqlServerStandIn.dll"),
            intPort, mstrDataFile, Path.Combine(RepositoryRoot, "database", "welleRio.sql")))
        objStart.UseShellExecute = False
        objStart.RedirectStandardOutput = True
        mobjProcess = Process.Start(objStart)
        Do
            Dim strLine As String = mobjProcess.StandardOutput.ReadLine()
            If strLine Is Nothing Then Throw New InvalidOperationException("The SQL Server stand-in did not start.")
            If strLine.StartsWith("listening") Then Exit Do
        Loop
        ConnectionString = "Data Source=127.0.0.1," & intPort & ";Initial Catalog=welleRio;User ID=welleRio;Password=welleRio"
    End Sub

    ' Runs SQL on the stand-in and returns the first column of the first row (or Nothing).
    Public Function Scalar(ByVal strSQL As String) As Object
        Using cn As New System.Data.SqlClient.SqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                Dim objValue As Object = cmd.ExecuteScalar()
                Return If(IsDBNull(objValue), Nothing, objValue)
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mobjProcess.HasExited Then mobjProcess.Kill()
        mobjProcess.WaitForExit()
        File.Delete(mstrDataFile)
    End Sub

End Class

' Answers what a test's path opens modally: a message box is recorded in Messages and closed; a form
' of a type given to Answer is handed, once, to the action given for it. A background timer looks at
' the open forms and acts on each through its own thread, whichever thread the test runs on.
Public Class DialogDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mobjActions As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly mobjDone As New HashSet(Of Form)
    Private ReadOnly mobjTimer As Threading.Timer

    Public Sub New()
        mobjTimer = New Threading.Timer(AddressOf TimerTick, Nothing, 50, 50)
    End Sub

    Public Sub Answer(Of T As Form)(ByVal objAction As Action(Of T))
        SyncLock mobjActions
            mobjActions(GetType(T)) = Sub(f) objAction(CType(f, T))
        End SyncLock
    End Sub

    Private Sub TimerTick(ByVal objState As Object)
        Dim objForms As List(Of Form)
        Try
            objForms = New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Catch
            Return
        End Try
        SyncLock mobjActions
            For Each objForm As Form In objForms
                If Not objForm.Visible OrElse Not objForm.IsHandleCreated OrElse mobjDone.Contains(objForm) Then Continue For
                Dim f As Form = objForm
                If f.GetType().Name = "MessageBoxForm" Then
                    mobjDone.Add(f)
                    f.BeginInvoke(Sub()
                                      SyncLock Messages
                                          Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                      End SyncLock
                                      f.Close()
                                  End Sub)
                ElseIf mobjActions.ContainsKey(f.GetType()) Then
                    mobjDone.Add(f)
                    Dim objAction As Action(Of Form) = mobjActions(f.GetType())
                    f.BeginInvoke(Sub() objAction(f))
                End If
            Next
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
    End Sub

End Class
