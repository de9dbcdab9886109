''' <summary>
''' Runs SQL against either an Access database through OleDb or SQL Server through SqlClient. The
''' AccessDatabase flag given to the constructor fixes the choice, and each query method branches on
''' mbAccessDatabase. Reads fill a DataSet or DataTable from SQL the caller supplies, or fetch one
''' column of one row by key. Writes run a parameterised update on mntConfiguration or an arbitrary
''' statement. Errors go to ExceptionHandler and come back as False, except in GetDatabaseField,
''' which returns text. GetDataTableGeneral and the two writing methods keep their connection in
''' cnOleDB or cnSQL.
''' </summary>
Public Class DataHandler

    ''' <summary>
    ''' When AccessDatabase is True, every method takes the OleDb path. ConnectionString must suit
    ''' the chosen provider, because the adapters and connections receive it unchanged.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
    End Sub

    ''' <summary>
    ''' objDS is ByRef, so a Nothing argument comes back as a new DataSet, while an existing DataSet
    ''' keeps its tables and Fill adds to it. The adapter is built from the connection string, so
    ''' Fill opens and closes its own connection.
    ''' </summary>
    Public Function GetDataSet(ByRef objDS As DataSet, ByVal strSQL As String) As Boolean
        Dim objCB As Data.OleDb.OleDbCommandBuilder
        Dim objCB2 As Data.SqlClient.SqlCommandBuilder
        Dim objDA As Data.OleDb.OleDbDataAdapter
        Dim objDA2 As Data.SqlClient.SqlDataAdapter

        On Error GoTo PROC_ERR
        If objDS Is Nothing Then
            objDS = New DataSet
        End If
        If mbAccessDatabase Then
            objDA = New Data.OleDb.OleDbDataAdapter(strSQL, mstrConn)
            objCB = New Data.OleDb.OleDbCommandBuilder(objDA)
            objDA.Fill(objDS)
            objDA.Dispose()
            objDA = Nothing
        Else
            objDA2 = New Data.SqlClient.SqlDataAdapter(strSQL, mstrConn)
            objCB2 = New Data.SqlClient.SqlCommandBuilder(objDA2)
            objDA2.Fill(objDS)
            objDA2.Dispose()
            objDA2 = Nothing
        End If
        Return True
' Reached only through On Error; the Return True above keeps a successful call from falling into
' the handler.
PROC_ERR:
        Call ExceptionHandler()
        Return False
    End Function

    Public Function GetDatabaseField(ByVal strTableName As String, ByVal strFieldName As String, ByVal strPrimaryKey As String) As String
        Dim strPrimaryKeyField As String
        Dim objRow As DataRow
        Dim objDS As DataSet
        Dim strSQL As String
        Dim objDA As SqlClient.SqlDataAdapter
        Dim strValue As String = ""

        On Error GoTo PROC_ERR
        If mbAccessDatabase Then
            Return GetDatabaseFieldAccess(strTableName, strFieldName, strPrimaryKey)
        End If

        ' Only these four table names map to a key column; any other name leaves
        ' strPrimaryKeyField unset.
        Select Case strTableName
            Case "prgProgramme"
                strPrimaryKeyField = "prgProgrammeId"
            Case "orgOrganisation"
                strPrimaryKeyField = "orgOrganisationId"
            Case "prjProject"
                strPrimaryKeyField = "prjProjectId"
            Case "mntPersonnel"
                strPrimaryKeyField = "mntPersonId"
        End Select

        ' Names are bracket-quoted by QuoteIdentifier, and the key value travels as the
        ' @PrimaryKey parameter instead of being spliced into the SQL text.
        strSQL = "SELECT " & QuoteIdentifier(strFieldName) & " FROM " & QuoteIdentifier(strTableName) & " WHERE " & QuoteIdentifier(strPrimaryKeyField) & " = @PrimaryKey"
        objDA = New SqlClient.SqlDataAdapter(strSQL, mstrConn)
        objDA.SelectCommand.Parameters.AddWithValue("@PrimaryKey", strPrimaryKey)
        objDS = New DataSet
        objDA.Fill(objDS)

        ' Only the first column of the first matching row is used. No matching row gives an empty
        ' string, and a DBNull value also becomes empty through ToString.
        If objDS.Tables(0).Rows.Count > 0 Then
            objRow = objDS.Tables(0).Rows(0)
            strValue = objRow(0).ToString
        End If
        Return strValue
PROC_ERR:
        Call ExceptionHandler()
        ' On error the result is the text produced by CStr(False), not an empty string.
        Return CStr(False)
    End Function

    ''' <summary>
    ''' Access counterpart of GetDatabaseField, with the same table-to-key mapping. It has no
    ''' handler of its own, so an error raised here is caught by the On Error in GetDatabaseField,
    ''' its only caller.
    ''' </summary>
    Private Function GetDatabaseFieldAccess(ByVal strTableName As String, ByVal strFieldName As String, ByVal strPrimaryKey As String) As String
        Dim strPrimaryKeyField As String = ""
        Dim objRow As DataRow
        Dim objDS As DataSet
        Dim strSQL As String
        Dim strValue As String = ""
        Dim objDA As OleDb.OleDbDataAdapter
        Dim objOleDb As OleDb.OleDbConnection

        Select Case strTableName
            Case "prgProgramme"
                strPrimaryKeyField = "prgProgrammeId"
            Case "orgOrganisation"
                strPrimaryKeyField = "orgOrganisationId"
            Case "prjProject"
                strPrimaryKeyField = "prjProjectId"
            Case "mntPersonnel"
                strPrimaryKeyField = "mntPersonId"
        End Select

        ' OleDb binds parameters by position to each ?, so the name passed to AddWithValue below
        ' does not take part in matching; there is one placeholder and one parameter.
        strSQL = "SELECT " & QuoteIdentifier(strFieldName) & " FROM " & QuoteIdentifier(strTableName) & " WHERE " & QuoteIdentifier(strPrimaryKeyField) & " = ?"
        objOleDb = New OleDb.OleDbConnection(mstrConn)
        objDA = New OleDb.OleDbDataAdapter(strSQL, objOleDb)
        objDA.SelectCommand.Parameters.AddWithValue("@PrimaryKey", strPrimaryKey)
        objDS = New DataSet
        objDA.Fill(objDS)

        If objDS.Tables(0).Rows.Count > 0 Then
            objRow = objDS.Tables(0).Rows(0)
            strValue = objRow(0).ToString
        End If
        Return strValue
    End Function

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket inside it, so Order]X
    ''' becomes [Order]]X]. Appending "" turns Nothing into an empty name.
    ''' </summary>
    Private Function QuoteIdentifier(ByVal strName As String) As String
        Return "[" & Replace(strName & "", "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' An empty strSQL leaves through Exit Function before any handler runs, so the result is
    ''' False, the Boolean default, and objDT is left as it was passed.
    ''' </summary>
    Public Function GetDataTableGeneral(ByRef objDT As DataTable, ByVal strSQL As String) As Boolean
        Dim objCB As Data.OleDb.OleDbCommandBuilder
        Dim objCB2 As Data.SqlClient.SqlCommandBuilder

        On Error GoTo PROC_ERR
        If strSQL = "" Then
            Exit Function
        End If
        If objDT Is Nothing Then
            objDT = New DataTable
        End If
        If mbAccessDatabase Then
            ' The connection goes into the shared cnOleDB field. Fill opens the closed connection
            ' and closes it again, so the Close below finds it already closed.
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            Dim objDA As Data.OleDb.OleDbDataAdapter
            objDA = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
            objCB = New Data.OleDb.OleDbCommandBuilder(objDA)
            objDA.Fill(objDT)
            cnOleDB.Close()
            objDA.Dispose()
            objDA = Nothing
        Else
            ' SQL Server branch, matching the Access one: cnSQL is shared, and Fill opens and
            ' closes it.
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            Dim objDA2 As Data.SqlClient.SqlDataAdapter
            objDA2 = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            objCB2 = New Data.SqlClient.SqlCommandBuilder(objDA2)
            objDA2.Fill(objDT)
            cnSQL.Close()
            objDA2.Dispose()
            objDA2 = Nothing
        End If
        Return True
PROC_ERR:
        Call ExceptionHandler()
        Return False
    End Function

    Public Function UpdateDatabaseField(ByVal strTableName As String, ByVal strFieldName As String, ByVal strPrimaryKey As String, ByVal strValue As String) As Boolean
        Dim objCmd As OleDb.OleDbCommand
        Dim objCmd2 As SqlClient.SqlCommand
        Dim bStatus As Boolean = False
        Dim strDescription As String
        Dim strSQL As String

        On Error GoTo PROC_ERR
        ' Called before any database work; the audit entry below is stamped with
        ' datServerDateTime.
        Call RetrieveCurrentServerDateTime()
        ' Only mntConfiguration produces a statement. The value is bound as a parameter: a
        ' positional ? for OleDb, or the named @Value for SQL Server, which matches the name used
        ' in AddWithValue below.
        Select Case strTableName
            Case "mntConfiguration"
                strSQL = "UPDATE " & strTableName & " SET " & strFieldName & "= " & IIf(mbAccessDatabase, "?", "@Value")
                strDescription = strFieldName & " updated"
        End Select

        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            cnOleDB.Open()
            objCmd = New OleDb.OleDbCommand(strSQL, cnOleDB)
            ' Appending "" turns a Nothing value into an empty string before it is bound.
            objCmd.Parameters.AddWithValue("@Value", strValue & "")
            objCmd.ExecuteScalar()
            cnOleDB.Close()
        Else
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            cnSQL.Open()
            objCmd2 = New SqlClient.SqlCommand(strSQL, cnSQL)
            objCmd2.Parameters.AddWithValue("@Value", strValue & "")
            objCmd2.ExecuteScalar()
            cnSQL.Close()
        End If
        bStatus = True
        ' Runs only after the command succeeded; a failure jumps past it to PROC_ERR, so no audit
        ' entry is written for a failed update.
        Call UpdateAuditTrail("MNT", 0, 0, 0, "mntConfiguration", "U", strDescription, datServerDateTime, 1)
        Return bStatus
PROC_ERR:
        bStatus = False
        ' Both fields are closed whichever branch failed; Close on a connection that is already
        ' closed raises no error.
        If Not cnOleDB Is Nothing Then cnOleDB.Close()
        If Not cnSQL Is Nothing Then cnSQL.Close()
        Call ExceptionHandler()
        Return bStatus
    End Function

    ''' <summary>
    ''' Runs strSQL as one command through ExecuteNonQuery with no parameters, so the caller
    ''' supplies the complete statement text. Returns True when the command completes.
    ''' </summary>
    Public Function ExecuteSqlScript(ByVal strSQL As String) As Boolean
        Dim objCmd As OleDb.OleDbCommand
        Dim objCmd2 As SqlClient.SqlCommand
        Dim bStatus As Boolean = False

        On Error GoTo PROC_ERR
        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            cnOleDB.Open()
            objCmd = New OleDb.OleDbCommand(strSQL, cnOleDB)
            objCmd.ExecuteNonQuery()
            cnOleDB.Close()
        Else
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            cnSQL.Open()
            objCmd2 = New SqlClient.SqlCommand(strSQL, cnSQL)
            objCmd2.ExecuteNonQuery()
            cnSQL.Close()
        End If
        Return True
PROC_ERR:
        bStatus = False
        If Not cnOleDB Is Nothing Then cnOleDB.Close()
        If Not cnSQL Is Nothing Then cnSQL.Close()
        Call ExceptionHandler()
        Return bStatus
    End Function

End Class
