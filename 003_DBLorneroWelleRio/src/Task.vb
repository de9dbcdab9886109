' Holds one task record as private fields behind plain properties and moves it to and from the
' tskTaskList table. Retrieve reads one row by id and converts each column, turning unparsable
' numbers into 0 and unparsable dates into DateTime.MinValue. Update writes the fields back,
' mapping MinValue to NULL, into either a freshly built row or the existing row. Delete removes a
' row by id. Update and Delete pick OleDb or SqlClient by the shared mbAccessDatabase flag,
' connect through mstrConn into the shared cnOleDB or cnSQL, and let a command builder generate
' the write statements. Callers must set TaskAdded or TaskModified before Update, because those
' flags decide whether anything is written, and Option Strict Off lets IIf results and column
' strings convert implicitly into the typed fields.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Public Class Task

    ''' <summary>
    ''' Key used in the WHERE clause of Retrieve and Update; Retrieve sets it to the requested id,
    ''' and Update uses it to find the row to overwrite.
    ''' </summary>
    Private mintTaskId As Integer
    Private mintPersonId As Integer
    Private mstrAssociatedType As String
    Private mintAssociatedID As Integer
    Private mstrTableType As String
    Private mintTableItemID As Integer
    Private mintChildTableItemID As Integer
    ''' <summary>
    ''' Along with the target and completed dates, DateTime.MinValue stands for no date: Retrieve
    ''' yields it for an empty or unparsable column and Update stores NULL for it.
    ''' </summary>
    Private mdatAssignedDate As Date
    Private mdatTargetDate As Date
    Private mdatCompletedDate As Date
    Private mintAssignedBy As Integer
    ''' <summary>
    ''' Set by Retrieve only when tskTaskCompleted reads exactly "1"; Update does not write it, so
    ''' changing only this flag leaves the stored row unchanged.
    ''' </summary>
    Private mbTaskCompleted As Boolean
    ''' <summary>
    ''' Read from and written to the tskTaskCompleted column, the same column the completed flag is
    ''' derived from.
    ''' </summary>
    Private mintStatus As Integer
    Private mstrTaskPriority As String
    Private mstrTaskDetails As String
    Private mintTaskType As Integer
    ''' <summary>
    ''' Filled by Retrieve but ignored by Update, which stamps tskTaskModifiedDate with
    ''' datServerDateTime instead.
    ''' </summary>
    Private mdatTaskModifiedDate As Date
    Private mintTaskModifiedBy As Integer
    ''' <summary>
    ''' Only stored and exposed through TaskDeleted; Retrieve, Update and Delete neither read nor
    ''' set it.
    ''' </summary>
    Private mbTaskDeleted As Boolean
    ''' <summary>
    ''' Update inserts its new row only when this is True, so a new task needs both this flag and
    ''' bNewItem.
    ''' </summary>
    Private mbTaskAdded As Boolean
    ''' <summary>
    ''' For an existing task Update writes nothing unless this is True.
    ''' </summary>
    Private mbTaskModified As Boolean

    Public Property TaskDeleted() As Boolean
        'To return TaskDeleted Property value
        Get
            TaskDeleted = mbTaskDeleted
        End Get
        'To set TaskDeleted Property value
        Set(ByVal Value As Boolean)
            mbTaskDeleted = Value
        End Set
    End Property

    Public Property TaskAdded() As Boolean
        'To return TaskAdded Property value
        Get
            TaskAdded = mbTaskAdded
        End Get
        'To set TaskAdded Property value
        Set(ByVal Value As Boolean)
            mbTaskAdded = Value
        End Set
    End Property

    Public Property TaskModified() As Boolean
        'To return TaskModified Property value
        Get
            TaskModified = mbTaskModified
        End Get
        'To set TaskModified Property value
        Set(ByVal Value As Boolean)
            mbTaskModified = Value
        End Set
    End Property

    Public Property TaskId() As Integer
        'To return TaskId Property value
        Get
            TaskId = mintTaskId
        End Get
        'To set TaskId Property value
        Set(ByVal Value As Integer)
            mintTaskId = Value
        End Set
    End Property

    Public Property PersonId() As Integer
        'To return PersonId Property value
        Get
            PersonId = mintPersonId
        End Get
        'To set PersonId Property value
        Set(ByVal Value As Integer)
            mintPersonId = Value
        End Set
    End Property

    Public Property AssociatedType() As String
        'To return AssociatedType Property value
        Get
            AssociatedType = mstrAssociatedType
        End Get
        'To set AssociatedType Property value
        Set(ByVal Value As String)
            mstrAssociatedType = Value
        End Set
    End Property

    Public Property AssociatedID() As Integer
        'To return AssociatedID Property value
        Get
            AssociatedID = mintAssociatedID
        End Get
        'To set AssociatedID Property value
        Set(ByVal Value As Integer)
            mintAssociatedID = Value
        End Set
    End Property

    Public Property TableType() As String
        'To return TableType Property value
        Get
            TableType = mstrTableType
        End Get
        'To set TableType Property value
        Set(ByVal Value As String)
            mstrTableType = Value
        End Set
    End Property

    Public Property TableItemID() As Integer
        'To return TableItemID Property value
        Get
            TableItemID = mintTableItemID
        End Get
        'To set TableItemID Property value
        Set(ByVal Value As Integer)
            mintTableItemID = Value
        End Set
    End Property

    Public Property ChildTableItemID() As Integer
        'To return ChildTableItemID Property value
        Get
            ChildTableItemID = mintChildTableItemID
        End Get
        'To set ChildTableItemID Property value
        Set(ByVal Value As Integer)
            mintChildTableItemID = Value
        End Set
    End Property

    ''' <summary>
    ''' On the Access path Update replaces an empty value with a single space, so this can read back
    ''' as " " after saving.
    ''' </summary>
    Public Property TaskDetails() As String
        'To return TaskDetails Property value
        Get
            TaskDetails = mstrTaskDetails
        End Get
        'To set TaskDetails Property value
        Set(ByVal Value As String)
            mstrTaskDetails = Value
        End Set
    End Property

    Public Property AssignedBy() As Integer
        'To return AssignedBy Property value
        Get
            AssignedBy = mintAssignedBy
        End Get
        'To set AssignedBy Property value
        Set(ByVal Value As Integer)
            mintAssignedBy = Value
        End Set
    End Property

    Public Property TaskCompleted() As Boolean
        'To return TaskCompleted Property value
        Get
            TaskCompleted = mbTaskCompleted
        End Get
        'To set TaskCompleted Property value
        Set(ByVal Value As Boolean)
            mbTaskCompleted = Value
        End Set
    End Property

    Public Property TaskStatus() As Integer
        'To return TaskStatus Property value
        Get
            TaskStatus = mintStatus
        End Get
        'To set TaskStatus Property value
        Set(ByVal Value As Integer)
            mintStatus = Value
        End Set
    End Property

    Public Property TaskPriority() As String
        'To return TaskPriority Property value
        Get
            TaskPriority = mstrTaskPriority
        End Get
        'To set TaskPriority Property value
        Set(ByVal Value As String)
            mstrTaskPriority = Value
        End Set
    End Property

    Public Property TaskType() As Integer
        'To return TaskType Property value
        Get
            TaskType = mintTaskType
        End Get
        'To set TaskType Property value
        Set(ByVal Value As Integer)
            mintTaskType = Value
        End Set
    End Property

    Public Property AssignedDate() As Date
        'To return AssignedDate Property value
        Get
            AssignedDate = mdatAssignedDate
        End Get
        'To set AssignedDate Property value
        Set(ByVal Value As Date)
            mdatAssignedDate = Value
        End Set
    End Property

    Public Property TargetDate() As Date
        'To return TargetDate Property value
        Get
            TargetDate = mdatTargetDate
        End Get
        'To set TargetDate Property value
        Set(ByVal Value As Date)
            mdatTargetDate = Value
        End Set
    End Property

    Public Property CompletedDate() As Date
        'To return CompletedDate Property value
        Get
            CompletedDate = mdatCompletedDate
        End Get
        'To set CompletedDate Property value
        Set(ByVal Value As Date)
            mdatCompletedDate = Value
        End Set
    End Property

    Public Property TaskModifiedDate() As Date
        'To return TaskModifiedDate Property value
        Get
            TaskModifiedDate = mdatTaskModifiedDate
        End Get
        'To set TaskModifiedDate Property value
        Set(ByVal Value As Date)
            mdatTaskModifiedDate = Value
        End Set
    End Property

    Public Property TaskModifiedBy() As Integer
        'To return TaskModifiedBy Property value
        Get
            TaskModifiedBy = mintTaskModifiedBy
        End Get
        'To set TaskModifiedBy Property value
        Set(ByVal Value As Integer)
            mintTaskModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the tskTaskList row whose tskTaskId equals intRefNumber into the fields and returns
    ''' True when a row was found; returns False for zero, for no match and after an error. When no
    ''' row matches, the fields keep their previous values, and the added, modified and deleted
    ''' flags are never reset here.
    ''' </summary>
    Public Function Retrieve(ByVal intRefNumber As Integer) As Boolean
        On Error GoTo ErrHandler
        Dim dsTask As DataSet
        Dim rowTask As DataRow
        Dim strSQLStmt As String
        Dim bReturnVal As Boolean

        dsTask = New DataSet
        bReturnVal = False

        ' Zero is treated as no task and returns False without querying.
        If (intRefNumber = 0) Then
            Retrieve = bReturnVal
            Exit Function
        End If

        ' The id is an Integer, so concatenating it yields only digits.
        strSQLStmt = "SELECT * FROM tskTaskList " & _
                    " WHERE tskTaskId = " & intRefNumber

        ' RetrieveDataSet is given the empty dataset; the check below accepts only a first table
        ' holding at least one row, and only that first row is used.
        RetrieveDataSet(dsTask, strSQLStmt, "")

        If (dsTask.Tables.Count > 0 AndAlso dsTask.Tables(0).Rows.Count > 0) Then
            rowTask = dsTask.Tables(0).Rows(0)

            mintTaskId = intRefNumber
            mstrTaskDetails = Trim(rowTask.Item("tskTaskDetails").ToString)
            ' Each numeric column goes through ToString, so DBNull becomes "", which IsNumeric
            ' rejects, giving 0; a value such as "42" passes, and Option Strict Off converts the
            ' returned string to 42. IIf evaluates both branches, which is harmless here because
            ' both are plain strings.
            mintPersonId = IIf(IsNumeric(rowTask.Item("tskPersonId").ToString), rowTask.Item("tskPersonId").ToString, 0)
            mstrAssociatedType = rowTask.Item("tskAssociatedType").ToString
            mintAssociatedID = IIf(IsNumeric(rowTask.Item("tskAssociatedId").ToString), rowTask.Item("tskAssociatedId").ToString, 0)
            mstrTableType = rowTask.Item("tskTableType").ToString
            mintTableItemID = IIf(IsNumeric(rowTask.Item("tskTableItemId").ToString), rowTask.Item("tskTableItemId").ToString, 0)
            mintChildTableItemID = IIf(IsNumeric(rowTask.Item("tskChildTableItemId").ToString), rowTask.Item("tskChildTableItemId").ToString, 0)
            ' Dates follow the same pattern: an empty or unparsable string gives
            ' DateTime.MinValue, otherwise the string is converted implicitly to Date.
            mdatTargetDate = IIf(IsDate(rowTask.Item("tskTargetDate").ToString), rowTask.Item("tskTargetDate").ToString, System.DateTime.MinValue)
            mdatAssignedDate = IIf(IsDate(rowTask.Item("tskAssignedDate").ToString), rowTask.Item("tskAssignedDate").ToString, System.DateTime.MinValue)
            mdatCompletedDate = IIf(IsDate(rowTask.Item("tskCompletedDate").ToString), rowTask.Item("tskCompletedDate").ToString, System.DateTime.MinValue)
            mstrTaskPriority = rowTask.Item("tskTaskPriority").ToString
            mintAssignedBy = IIf(IsNumeric(rowTask.Item("tskAssignedBy").ToString), rowTask.Item("tskAssignedBy").ToString, 0)
            mintTaskType = IIf(IsNumeric(rowTask.Item("tskTaskType").ToString), rowTask.Item("tskTaskType").ToString, 0)
            ' Example: a stored "1" gives TaskCompleted True and TaskStatus 1, "2" gives False and
            ' 2, and NULL gives False and 0.
            mbTaskCompleted = IIf(rowTask.Item("tskTaskCompleted").ToString = "1", True, False)
            mintStatus = IIf(IsNumeric(rowTask.Item("tskTaskCompleted").ToString), rowTask.Item("tskTaskCompleted").ToString, 0)
            mdatTaskModifiedDate = IIf(IsDate(rowTask.Item("tskTaskModifiedDate").ToString), rowTask.Item("tskTaskModifiedDate").ToString, System.DateTime.MinValue)
            mintTaskModifiedBy = IIf(IsNumeric(rowTask.Item("tskTaskModifiedBy").ToString), rowTask.Item("tskTaskModifiedBy").ToString, 0)

            bReturnVal = True
        End If

' Reached both on success and, through Resume, after an error, so the dataset is disposed on every
' path once it has been created.
ExitRoutine:
        dsTask.Dispose()
        dsTask = Nothing
        Retrieve = bReturnVal
        Exit Function

ErrHandler:
        ' Fields assigned before the failing line keep their new values; only the return value
        ' signals the failure.
        bReturnVal = False
        ExceptionHandler()
        Resume ExitRoutine

    End Function

    ''' <summary>
    ''' Writes the fields to tskTaskList and returns True whenever the query produced a table, even
    ''' if no row changed; on any error it returns False without calling ExceptionHandler. With
    ''' bNewItem it builds a new row, which is inserted only if TaskAdded is True; otherwise it
    ''' overwrites the row keyed by TaskId only if TaskModified is True.
    ''' </summary>
    Public Function Update(Optional ByVal bNewItem As Boolean = False) As Boolean
        On Error GoTo ErrHandler
        Dim daWelleRioDataAdapter As OleDbDataAdapter
        Dim dacWelleRioDataAdapter As SqlClient.SqlDataAdapter
        Dim cbWelleRioCommandBuilder As OleDbCommandBuilder
        Dim cbcWelleRioCommandBuilder As SqlClient.SqlCommandBuilder
        Dim dsTaskList As DataSet
        Dim rowTask As DataRow
        Dim intTaskID As Integer
        Dim strSQLStmt As String
        Dim bReturnVal As Boolean
        Dim bValidUpdate As Boolean

        dsTaskList = New DataSet
        bReturnVal = False

        ' Called before the row is built; the modification stamp written below comes from
        ' datServerDateTime, not from TaskModifiedDate.
        RetrieveCurrentServerDateTime()
        intTaskID = mintTaskId

        If (bNewItem = True) Then
            ' The always-false condition returns no rows but still brings back the table's
            ' columns, so NewRow has the right schema and the command builder can derive an
            ' INSERT.
            strSQLStmt = "SELECT * FROM tskTaskList" & _
                        " WHERE 1=0"
        Else
            strSQLStmt = "SELECT * FROM tskTaskList" & _
                        " WHERE tskTaskId = " & intTaskID
        End If

        ' Both branches build the same SELECT-based adapter, and the command builder supplies the
        ' INSERT, UPDATE and DELETE commands when Update is called on the adapter.
        If (mbAccessDatabase) Then
            cnOleDB = New OleDbConnection(mstrConn)
            daWelleRioDataAdapter = New OleDbDataAdapter(strSQLStmt, cnOleDB)
            cbWelleRioCommandBuilder = New OleDbCommandBuilder(daWelleRioDataAdapter)

            ' Fill opens the closed connection itself and closes it again afterwards.
            daWelleRioDataAdapter.Fill(dsTaskList)
        Else
            ' SQLServer
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            dacWelleRioDataAdapter = New SqlClient.SqlDataAdapter(strSQLStmt, cnSQL)
            cbcWelleRioCommandBuilder = New SqlClient.SqlCommandBuilder(dacWelleRioDataAdapter)

            dacWelleRioDataAdapter.Fill(dsTaskList)
        End If

        If (dsTaskList.Tables.Count > 0) Then
            bValidUpdate = False

            If (bNewItem = True) Then
                rowTask = dsTaskList.Tables(0).NewRow
                bValidUpdate = True
            Else
                If (mbTaskModified = True) Then
                    For Each rowTask In dsTaskList.Tables(0).Rows
                        ' The query already filters by id, so at most one row can match; with no
                        ' match bValidUpdate stays False and nothing is written.
                        If (rowTask.Item("tskTaskId") = intTaskID) Then
                            bValidUpdate = True
                            Exit For
                        End If
                    Next
                End If
            End If

            If (bValidUpdate = True) Then
                ' On the Access path an empty detail string becomes one space, and the field
                ' itself is changed, not just the row value.
                If (mbAccessDatabase And mstrTaskDetails = "") Then
                    mstrTaskDetails = Space(1)
                End If

                rowTask.Item("tskTaskDetails") = mstrTaskDetails
                rowTask.Item("tskPersonId") = mintPersonId
                rowTask.Item("tskAssociatedType") = mstrAssociatedType
                rowTask.Item("tskAssociatedId") = mintAssociatedID
                rowTask.Item("tskTableType") = mstrTableType
                rowTask.Item("tskTableItemId") = mintTableItemID
                rowTask.Item("tskChildTableItemId") = mintChildTableItemID
                ' MinValue is turned back into NULL, so a date that Retrieve read as NULL is saved
                ' as NULL again.
                rowTask.Item("tskTargetDate") = IIf(mdatTargetDate = System.DateTime.MinValue, System.DBNull.Value, mdatTargetDate)
                rowTask.Item("tskAssignedDate") = IIf(mdatAssignedDate = System.DateTime.MinValue, System.DBNull.Value, mdatAssignedDate)
                rowTask.Item("tskCompletedDate") = IIf(mdatCompletedDate = System.DateTime.MinValue, System.DBNull.Value, mdatCompletedDate)
                rowTask.Item("tskTaskPriority") = mstrTaskPriority
                rowTask.Item("tskAssignedBy") = mintAssignedBy
                rowTask.Item("tskTaskType") = mintTaskType
                ' The completed column is written from TaskStatus; the TaskCompleted flag is not
                ' consulted.
                rowTask.Item("tskTaskCompleted") = mintStatus
                rowTask.Item("tskTaskModifiedDate") = datServerDateTime
                rowTask.Item("tskTaskModifiedBy") = mintTaskModifiedBy

                ' Without this Add the new row stays detached, and the adapter's Update inserts
                ' nothing.
                If (mbTaskAdded = True) Then
                    dsTaskList.Tables(0).Rows.Add(rowTask)
                End If
            End If

            ' This runs even when bValidUpdate is False; with no added or modified rows the
            ' adapter sends no commands.
            If (mbAccessDatabase = True) Then
                daWelleRioDataAdapter.Update(dsTaskList)
                cnOleDB.Close()
                daWelleRioDataAdapter.Dispose()
                daWelleRioDataAdapter = Nothing
            Else
                dacWelleRioDataAdapter.Update(dsTaskList)
                cnSQL.Close()
                dacWelleRioDataAdapter.Dispose()
                dacWelleRioDataAdapter = Nothing
            End If
            Return True
        Else
            Return bReturnVal
        End If

ExitRoutine:

        Exit Function

ErrHandler:
        ' Any error, from connecting through to the adapter's write, ends here and reports False.
        Return False
    End Function

    ''' <summary>
    ''' Deletes the tskTaskList row whose id is intTaskID, which need not equal TaskId, and returns
    ''' True whenever the query produced a table, including when no row matched; returns False on
    ''' error. Instance fields and the TaskDeleted flag are left as they are.
    ''' </summary>
    Public Function Delete(ByVal intTaskID As Integer) As Boolean
        On Error GoTo ErrHandler
        Dim daWelleRioDataAdapter As OleDbDataAdapter
        Dim dacWelleRioDataAdapter As SqlClient.SqlDataAdapter
        Dim cbWelleRioCommandBuilder As OleDbCommandBuilder
        Dim cbcWelleRioCommandBuilder As SqlClient.SqlCommandBuilder
        Dim dsTaskList As DataSet
        Dim rowTask As DataRow
        Dim strSQLStmt As String
        Dim bReturnVal As Boolean

        dsTaskList = New DataSet
        bReturnVal = False

        strSQLStmt = "SELECT * FROM tskTaskList" & _
                    " WHERE tskTaskId = " & intTaskID

        If (mbAccessDatabase) Then
            cnOleDB = New OleDbConnection(mstrConn)
            daWelleRioDataAdapter = New OleDbDataAdapter(strSQLStmt, cnOleDB)
            cbWelleRioCommandBuilder = New OleDbCommandBuilder(daWelleRioDataAdapter)

            daWelleRioDataAdapter.Fill(dsTaskList)
        Else
            ' SQLServer
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            dacWelleRioDataAdapter = New SqlClient.SqlDataAdapter(strSQLStmt, cnSQL)
            cbcWelleRioCommandBuilder = New SqlClient.SqlCommandBuilder(dacWelleRioDataAdapter)

            dacWelleRioDataAdapter.Fill(dsTaskList)
        End If

        If (dsTaskList.Tables.Count > 0) Then
            If (dsTaskList.Tables(0).Rows.Count > 0) Then
                rowTask = dsTaskList.Tables(0).Rows(0)
                ' Delete only marks the row; the DELETE is sent by the adapter's Update below,
                ' using the command the builder derived from the SELECT.
                rowTask.Delete()
            End If

            ' With no matching row the dataset holds no changes, so this Update sends nothing and
            ' the method still returns True.
            If (mbAccessDatabase = True) Then
                daWelleRioDataAdapter.Update(dsTaskList)
                cnOleDB.Close()
                daWelleRioDataAdapter.Dispose()
                daWelleRioDataAdapter = Nothing
            Else
                dacWelleRioDataAdapter.Update(dsTaskList)
                cnSQL.Close()
                dacWelleRioDataAdapter.Dispose()
                dacWelleRioDataAdapter = Nothing
            End If

            Return True
        Else
            Return bReturnVal
        End If

ExitRoutine:

        Exit Function

ErrHandler:
        Return False
    End Function

End Class
