' Base of the test classes: xunit makes one instance per test, so each test gets a fresh stand-in
' database and a DialogDriver that records (and closes) any message box the library shows.
Public MustInherit Class StandInTest
    Implements IDisposable

    Protected ReadOnly Db As New SqlStandIn()
    Protected ReadOnly Dialogs As New DialogDriver()

    Protected ReadOnly Property Conn As String
        Get
            Return Db.ConnectionString
        End Get
    End Property

    Protected Function Count(ByVal strTableAndWhere As String) As Integer
        Return CInt(Db.Scalar("SELECT COUNT(*) FROM " & strTableAndWhere))
    End Function

    Protected Sub AssertNoMessages()
        Assert.Equal(String.Empty, String.Join(" | ", Dialogs.Messages))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        Db.Dispose()
    End Sub

End Class
