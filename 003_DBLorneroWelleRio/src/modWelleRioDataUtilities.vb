' Gives callers one way to read and write either an Access database through OLE DB or a SQL Server
' database through SqlClient, choosing the provider from mbAccessDatabase and connecting with
' mstrConn. Each routine creates a new connection in the shared cnOleDB or cnSQL field, builds a
' data adapter with a command builder, and fills a DataSet; writes go through the adapter's
' Update. Errors are caught with On Error and sent to ExceptionHandler, which shows a message box
' and logs to the Windows Application event log. The RowUpdated handlers, when attached to an
' adapter, copy the new identity value into the inserted row.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient

Module modWelleRioDataUtilities

    ''' <summary>
    ''' Reads the global Err object, so it only reports something useful when called from an On
    ''' Error handler before Err is cleared; the same text is shown to the user and logged.
    ''' </summary>
    Public Sub ExceptionHandler()
        Dim sTemp As String = "An error has occurred : " & Err.Description & " " & Err.Source
        MsgBox(sTemp, MsgBoxStyle.Critical, mstrMessageCaption)
        ApplicationLogEntry(sTemp)
    End Sub

    ''' <summary>
    ''' Writes an Error entry under the source "Velvidex" in the Application log. Any failure, such
    ''' as lacking rights to register the source, jumps to the empty label, so logging never raises
    ''' an error back to ExceptionHandler.
    ''' </summary>
    Private Sub ApplicationLogEntry(ByVal strMessage As String)
        On Error GoTo LogEntryError

        Dim ApplicationLogEntry As New System.Diagnostics.EventLog
        Dim ApplicationLogEventType As New System.Diagnostics.EventLogEntryType

        ' An event source must be registered before WriteEntry can use it; it is registered only
        ' on the first run where it is absent.
        If System.Diagnostics.EventLog.SourceExists("Velvidex") = False Then
            System.Diagnostics.EventLog.CreateEventSource("Velvidex", "Application")
        End If

        ApplicationLogEntry.Source = "Velvidex"
        ApplicationLogEntry.Log = "Application"
        ApplicationLogEventType = EventLogEntryType.Error
        ApplicationLogEntry.WriteEntry("Error : " & strMessage, ApplicationLogEventType)

        Exit Sub

LogEntryError:

    End Sub

    ''' <summary>
    ''' Inserts a single audit row. It returns True on success; on any error it shows a warning and
    ''' returns the default False, without calling ExceptionHandler.
    ''' </summary>
    Public Function UpdateAuditTrail(ByVal AuditItemType As String, ByVal AuditItemID As Integer, ByVal AuditChildID As Integer, ByVal AuditExtraID As Integer, ByVal AuditTable As String, ByVal AuditAction As String, ByVal AuditDetails As String, ByVal AuditDateTime As Date, ByVal AuditUserId As Integer) As Boolean
        ' Create a new record in the audit trail table.
        On Error GoTo AuditUpdateError
        Dim myOleDBCommandBuilder As OleDbCommandBuilder
        Dim mySQLCommandBuilder As SqlCommandBuilder
        Dim adoPrimaryRS As DataSet
        Dim adoNewRow As DataRow
        Dim strSQL As String
        Dim myOleDBDataAdapter As OleDbDataAdapter
        Dim mySQLDataAdapter As SqlDataAdapter

        adoPrimaryRS = New DataSet
        ' The 1=0 filter returns no rows but still gives the table's column layout, which the new
        ' row needs and the command builder uses to derive the INSERT.
        strSQL = "SELECT * FROM mntAuditTrail WHERE 1=0"
        If mbAccessDatabase Then
            cnOleDB = New OleDbConnection(mstrConn)
            myOleDBDataAdapter = New OleDbDataAdapter(strSQL, cnOleDB)
            myOleDBCommandBuilder = New OleDbCommandBuilder(myOleDBDataAdapter)
            myOleDBDataAdapter.Fill(adoPrimaryRS)
        Else
            cnSQL = New SqlConnection(mstrConn)
            mySQLDataAdapter = New SqlDataAdapter(strSQL, cnSQL)
            mySQLCommandBuilder = New SqlCommandBuilder(mySQLDataAdapter)
            mySQLDataAdapter.Fill(adoPrimaryRS)
        End If
        With adoPrimaryRS
            If .Tables.Count > 0 Then
                adoNewRow = adoPrimaryRS.Tables(0).NewRow
                adoPrimaryRS.Tables(0).Rows.Add(adoNewRow)
                ' Rows(0) is the row just added, because the fill returned no rows.
                With adoPrimaryRS.Tables(0).Rows(0)
                    .Item("mntAuditItemType") = AuditItemType
                    .Item("mntAuditItemID") = AuditItemID
                    .Item("mntAuditChildID") = AuditChildID
                    .Item("mntAuditExtraID") = AuditExtraID
                    .Item("mntAuditTable") = AuditTable
                    .Item("mntAuditAction") = AuditAction
                    .Item("mntAuditDetails") = AuditDetails
                    .Item("mntAuditDateTime") = AuditDateTime
                    .Item("mntAuditUserId") = AuditUserId
                End With
                If mbAccessDatabase Then
                    ' Fill and Update open the connection themselves when it starts closed and
                    ' close it afterwards, so no explicit Open is needed here.
                    myOleDBDataAdapter.Update(adoPrimaryRS)
                    cnOleDB.Close()
                    myOleDBDataAdapter.Dispose()
                    myOleDBDataAdapter = Nothing
                Else
                    mySQLDataAdapter.Update(adoPrimaryRS)
                    cnSQL.Close()
                    mySQLDataAdapter.Dispose()
                    mySQLDataAdapter = Nothing
                End If
            End If
        End With

        Return True

AuditUpdateError:
        MsgBox("Audit trail could not be updated with the latest amendments.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, mstrMessageCaption)

    End Function

    ''' <summary>
    ''' ByRef lets a Nothing dataset be replaced by a new one the caller can see. An empty SQL
    ''' string exits with the default False and an empty DataSet. On a query error it returns False
    ''' after ExceptionHandler has shown and logged the message.
    ''' </summary>
    Public Function RetrieveDataSet(ByRef objDS As DataSet, ByVal strSQL As String, Optional ByVal strTableName As String = "") As Boolean

        On Error GoTo LoadError

        Dim myOleDBCommandBuilder As OleDbCommandBuilder
        Dim mySQLCommandBuilder As SqlCommandBuilder

        If (objDS Is Nothing) Then objDS = New DataSet

        If strSQL = "" Then
            Exit Function
        End If

        If mbAccessDatabase Then
            cnOleDB = New OleDbConnection(mstrConn)
            Dim myOleDBDataAdapter As New OleDbDataAdapter(strSQL, cnOleDB)
            myOleDBCommandBuilder = New OleDbCommandBuilder(myOleDBDataAdapter)

            ' Without a table name, Fill writes to the default table "Table"; if that table
            ' already exists in objDS, the new rows are added to it.
            If strTableName = "" Then
                myOleDBDataAdapter.Fill(objDS)
            Else
                myOleDBDataAdapter.Fill(objDS, strTableName)
            End If

            cnOleDB.Close()
            myOleDBDataAdapter.Dispose()
            myOleDBDataAdapter = Nothing
        Else
            cnSQL = New SqlConnection(mstrConn)
            Dim mySQLDataAdapter As New SqlDataAdapter(strSQL, cnSQL)
            mySQLCommandBuilder = New SqlCommandBuilder(mySQLDataAdapter)
            If strTableName = "" Then
                mySQLDataAdapter.Fill(objDS)
            Else
                mySQLDataAdapter.Fill(objDS, strTableName)
            End If
            cnSQL.Close()
            mySQLDataAdapter.Dispose()
            mySQLDataAdapter = Nothing
        End If
        Return True

LoadError:
        RetrieveDataSet = False
        ExceptionHandler()
    End Function

    ''' <summary>
    ''' Sets datServerDateTime, which Update uses to stamp modified rows. The local clock is stored
    ''' first as a fallback, then replaced by the database clock when the query returns a date. It
    ''' returns True unless this routine itself raises an error; the TimeError path keeps local time
    ''' and returns False.
    ''' </summary>
    Public Function RetrieveCurrentServerDateTime() As Boolean
        ' retrieve server time to avoid any differences.
        Dim objAdoDs As DataSet
        Dim strSQL As String

        objAdoDs = New DataSet
        On Error GoTo TimeError
        datServerDateTime = Now()
        ' For Access this gives "SELECT Now() AS ServerDateTime;" and for SQL Server "SELECT
        ' GetDate() AS ServerDateTime;".
        strSQL = IIf(mbAccessDatabase, "SELECT Now()", "SELECT GetDate()") & " AS ServerDateTime;"

        ' RetrieveDataSet handles its own errors, so a failed query shows a message and leaves the
        ' local time in place.
        RetrieveDataSet(objAdoDs, strSQL)
        If Not objAdoDs Is Nothing Then
            If objAdoDs.Tables.Count > 0 Then
                If objAdoDs.Tables(0).Rows.Count > 0 Then
                    ' Only the first column of the first row is used; a value that is not a date
                    ' leaves the local time.
                    If IsDate((objAdoDs.Tables(0).Rows(0).Item(0))) Then
                        datServerDateTime = objAdoDs.Tables(0).Rows(0).Item(0)
                    End If
                End If
            End If
        End If

        RetrieveCurrentServerDateTime = True
        Exit Function

TimeError:
        datServerDateTime = Now()
        Exit Function
    End Function

    Public Sub OnRowUpdatedOleDBMainKey(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
        ' returns identity value for updates

        Dim lngIdentity As Integer = 0

        Dim cmdGetIdentity As New OleDbCommand("SELECT @@IDENTITY", cnOleDB)

        If args.StatementType = StatementType.Insert Then
            lngIdentity = cmdGetIdentity.ExecuteScalar
            args.Row.Item(0) = lngIdentity
        End If
    End Sub

    Public Sub OnRowUpdatedSQLMainKey(ByVal sender As Object, ByVal args As SqlRowUpdatedEventArgs)
        ' returns identity value for updates

        Dim lngIdentity As Integer = 0

        Dim cmdGetIdentity As New SqlCommand("SELECT @@IDENTITY", cnSQL)

        If args.StatementType = StatementType.Insert Then
            lngIdentity = cmdGetIdentity.ExecuteScalar
            args.Row.Item(0) = lngIdentity
        End If
    End Sub

    ''' <summary>
    ''' This is the same as the main-key handler but writes to column 1, for tables whose identity
    ''' column is the second column.
    ''' </summary>
    Public Sub OnRowUpdatedOleDBSecondaryKey(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
        ' returns identity value for updates

        Dim lngIdentity As Integer = 0

        Dim cmdGetIdentity As New OleDbCommand("SELECT @@IDENTITY", cnOleDB)

        If args.StatementType = StatementType.Insert Then
            lngIdentity = cmdGetIdentity.ExecuteScalar
            args.Row.Item(1) = lngIdentity
        End If
    End Sub

    ''' <summary>
    ''' This is the SqlClient version of the secondary-key handler, using cnSQL and column 1.
    ''' </summary>
    Public Sub OnRowUpdatedSQLSecondaryKey(ByVal sender As Object, ByVal args As SqlRowUpdatedEventArgs)
        ' returns identity value for updates

        Dim lngIdentity As Integer = 0

        Dim cmdGetIdentity As New SqlCommand("SELECT @@IDENTITY", cnSQL)

        If args.StatementType = StatementType.Insert Then
            lngIdentity = cmdGetIdentity.ExecuteScalar
            args.Row.Item(1) = lngIdentity
        End If
    End Sub
End Module
