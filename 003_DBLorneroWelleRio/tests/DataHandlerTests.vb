' DataHandler reads, the mntConfiguration field update with its audit row, and a script run.
Public Class DataHandlerTests
    Inherits StandInTest

    <Fact>
    Public Sub ReadsUpdatesConfigurationAndRunsScripts()
        Dim objHandler As New DataHandler(False, Conn)

        Dim objDS As DataSet = Nothing
        ' GetDataSet fills the ByRef DataSet and returns whether the read worked; the
        ' configuration row in the test database holds version "1.0".
        Assert.True(objHandler.GetDataSet(objDS, "SELECT mntDatabaseVersion FROM mntConfiguration"))
        Assert.Equal("1.0", objDS.Tables(0).Rows(0)(0).ToString)

        Dim objDT As DataTable = Nothing
        Assert.True(objHandler.GetDataTableGeneral(objDT, "SELECT mntUserName FROM mntUser WHERE mntUserId = 1"))
        Assert.Equal("admin", objDT.Rows(0)(0).ToString)

        ' GetDatabaseField takes the table, the column and the key as a string, and returns the
        ' column's value from the row with that key, here 1.
        Assert.Equal("Administrator", objHandler.GetDatabaseField("mntPersonnel", "mntPersonSurname", "1"))

        ' As in a caller's fresh process, where nothing has read the server time yet.
        Velvidex.datServerDateTime = Date.MinValue
        ' The key is empty because the configuration table holds one row. The test expects the new
        ' value stored and exactly one 'U' audit row naming the field as updated.
        Assert.True(objHandler.UpdateDatabaseField("mntConfiguration", "mntLicenceCompany", "", "Lornero Ltd"))
        Assert.Equal("Lornero Ltd", Db.Scalar("SELECT mntLicenceCompany FROM mntConfiguration"))
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditTable = 'mntConfiguration' AND mntAuditAction = 'U'" &
                              " AND mntAuditDetails LIKE 'mntLicenceCompany updated'"))

        ' ExecuteSqlScript runs the SQL text as given, and the change is then visible through
        ' GetDatabaseField.
        Assert.True(objHandler.ExecuteSqlScript("UPDATE mntPersonnel SET mntPersonTitle = 'Dr' WHERE mntPersonId = 1"))
        Assert.Equal("Dr", objHandler.GetDatabaseField("mntPersonnel", "mntPersonTitle", "1"))
        AssertNoMessages()
    End Sub

End Class
