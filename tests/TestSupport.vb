' Helpers shared by the VB test projects (linked into each): the SQL Server stand-in of stubs/SqlServer
' started on a free loopback port with a new data file, and a driver that answers the modal dialogs and
' message boxes that a test's path opens.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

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
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New SqlCommand(strSQL, cn)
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
' of a type given to Answer is handed, once, to the action given for it.
Public Class DialogDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mobjActions As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly mobjDone As New HashSet(Of Form)
    Private WithEvents mobjTimer As New Timer With {.Interval = 50}

    Public Sub New()
        mobjTimer.Start()
    End Sub

    Public Sub Answer(Of T As Form)(ByVal objAction As Action(Of T))
        mobjActions(GetType(T)) = Sub(f) objAction(CType(f, T))
    End Sub

    Private Sub TimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles mobjTimer.Tick
        For Each objForm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If Not objForm.Visible OrElse mobjDone.Contains(objForm) Then Continue For
            If objForm.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objForm)))
                mobjDone.Add(objForm)
                objForm.Close()
            ElseIf mobjActions.ContainsKey(objForm.GetType()) Then
                mobjDone.Add(objForm)
                mobjActions(objForm.GetType())(objForm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
    End Sub

End Class
