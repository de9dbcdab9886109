''' <summary>
''' Loads and saves rows of tskTaskList as Task objects through the shared data utilities. The
''' constructor sets the module-wide provider flag and connection string, so creating an instance
''' changes the settings for every other caller of those utilities. RetrieveRelated builds a query
''' by task id or person id and returns Task objects keyed by task id. Update takes a collection of
''' Task objects carrying TaskAdded, TaskModified and TaskDeleted flags. It applies them to the rows
''' it loaded and sends all changes in one adapter Update. Update can only change or delete rows it
''' selected: one task id, or none when bNewItem is set.
''' </summary>
Public Class oTasks
    ''' <summary>
    ''' Holds the result of the most recent RetrieveRelated call; it is replaced on every call, and
    ''' the same object is returned to the caller.
    ''' </summary>
    Dim mcol As New Collection

    Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)

        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString

        mcol = New Collection

    End Sub

    ''' <summary>
    ''' A non-zero intPersonId takes precedence, and intTaskId is then ignored. Example: task 5,
    ''' person 0, defaults gives "SELECT * FROM tskTaskList WHERE tskTaskId = 5 AND tskTaskCompleted
    ''' &lt;&gt; '1' ORDER BY tskTargetDate DESC". On any error it returns Nothing, not an empty
    ''' collection.
    ''' </summary>
    Public Function RetrieveRelated(ByVal intTaskId As Integer, Optional ByVal intPersonId As Integer = 0, Optional ByVal mbIncludeCompleted As Boolean = False, Optional ByVal SQLWhereClause As String = "") As Collection
        ' Collection used to populate mcol
        Dim objEntity As Task
        Dim dsData As DataSet
        dsData = New DataSet

        On Error GoTo RetrieveError

        mcol = Nothing
        mcol = New Collection

        Dim strSQL As String
        If intPersonId = 0 Then
            strSQL = "SELECT * FROM tskTaskList WHERE tskTaskId = " & intTaskId
        Else
            strSQL = "SELECT * FROM tskTaskList WHERE tskPersonId = " & intPersonId
        End If
        ' Add row filter if applicable
        If Not mbIncludeCompleted Then
            strSQL = strSQL & " AND tskTaskCompleted <> '1'"
        End If
        ' The extra clause is wrapped in parentheses so any OR inside it stays bound to this AND.
        If SQLWhereClause <> "" Then strSQL = strSQL & " AND (" & SQLWhereClause & ")"

        strSQL = strSQL & " ORDER BY tskTargetDate DESC"

        ' RetrieveDataSet reports its own errors; when no rows match, the result is an empty
        ' collection.
        Call RetrieveDataSet(dsData, strSQL)
        If dsData.Tables.Count > 0 Then
            Dim adoPrimaryRS As DataRow
            For Each adoPrimaryRS In dsData.Tables(0).Rows
                objEntity = New Task
                With objEntity
                    .TaskId = adoPrimaryRS.Item("tskTaskId")
                    .PersonId = adoPrimaryRS.Item("tskPersonId")
                    .AssociatedType = Trim(adoPrimaryRS.Item("tskAssociatedType").ToString)
                    ' Numeric columns that are empty, NULL or not numeric become 0; date columns
                    ' that do not parse become #12:00:00 AM#, which Update writes back as NULL.
                    .AssociatedID = IIf(IsNumeric(adoPrimaryRS.Item("tskAssociatedId").ToString) = True, adoPrimaryRS.Item("tskAssociatedId").ToString, 0)
                    .TableType = Trim(adoPrimaryRS.Item("tskTableType").ToString)
                    .TableItemID = IIf(IsNumeric(adoPrimaryRS.Item("tskTableItemId").ToString) = True, adoPrimaryRS.Item("tskTableItemId").ToString, 0)
                    .TargetDate = IIf(IsDate(adoPrimaryRS.Item("tskTargetDate").ToString) = True, adoPrimaryRS.Item("tskTargetDate").ToString, #12:00:00 AM#)
                    .AssignedDate = IIf(IsDate(adoPrimaryRS.Item("tskAssignedDate").ToString) = True, adoPrimaryRS.Item("tskAssignedDate").ToString, #12:00:00 AM#)
                    .CompletedDate = IIf(IsDate(adoPrimaryRS.Item("tskCompletedDate").ToString) = True, adoPrimaryRS.Item("tskCompletedDate").ToString, #12:00:00 AM#)
                    .TaskDetails = adoPrimaryRS.Item("tskTaskDetails").ToString
                    .TaskPriority = adoPrimaryRS.Item("tskTaskPriority").ToString
                    .AssignedBy = IIf(IsNumeric(adoPrimaryRS.Item("tskAssignedBy").ToString) = True, adoPrimaryRS.Item("tskAssignedBy").ToString, 0)
                    .TaskType = IIf(IsNumeric(adoPrimaryRS.Item("tskTaskType").ToString) = True, adoPrimaryRS.Item("tskTaskType").ToString, 0)
                    ' Every value other than "0" counts as completed; a NULL column gives "" and
                    ' so becomes True.
                    .TaskCompleted = IIf((adoPrimaryRS.Item("tskTaskCompleted").ToString = "0") = True, False, True)
                    .TaskModifiedDate = IIf(IsDate(adoPrimaryRS.Item("tskTaskModifiedDate").ToString) = True, adoPrimaryRS.Item("tskTaskModifiedDate").ToString, #12:00:00 AM#)
                    .TaskModifiedBy = IIf(IsNumeric(adoPrimaryRS.Item("tskTaskModifiedBy").ToString) = True, adoPrimaryRS.Item("tskTaskModifiedBy").ToString, 0)
                End With
                ' Tasks are keyed by the task id as text; a duplicate key raises an error, which
                ' leads to RetrieveError and a Nothing result.
                mcol.Add(objEntity, CStr(objEntity.TaskId))
            Next
        End If
        dsData.Dispose()
        Return mcol

RetrieveError:
        Exit Function
    End Function

    ''' <summary>
    ''' Tasks must be a non-empty collection of Task objects; a Nothing collection or an item that
    ''' is not a Task raises an error, and the function returns False.
    ''' </summary>
    Public Function Update(Optional ByVal intTaskId As Integer = 0, Optional ByVal bNewItem As Boolean = False, Optional ByVal intPersonId As Integer = 0, Optional ByVal mbIncludeCompleted As Boolean = False, Optional ByVal Tasks As Collection = Nothing) As Boolean
        ' Update the database table with the contents of the collection
        Dim objData As Task = New Task
        Dim myOleDBDataAdapter As OleDb.OleDbDataAdapter
        Dim mySQLDataAdapter As SqlClient.SqlDataAdapter
        Dim adoNewRow As DataRow
        Dim myOleDBCommandBuilder As OleDb.OleDbCommandBuilder
        Dim mySQLCommandBuilder As SqlClient.SqlCommandBuilder
        Dim adoPrimaryRS As DataSet
        adoPrimaryRS = New DataSet
        Dim strSQL As String
        On Error GoTo UpdateError

        Dim bAddRecord As Boolean

        Update = False
        ' The server time is fetched once, so every row written in this call gets the same
        ' tskTaskModifiedDate from the database clock.
        Call RetrieveCurrentServerDateTime()

        If bNewItem = True Then
            ' This loads an empty table, so only added tasks have any effect; modified or deleted
            ' tasks find no row to match.
            strSQL = "SELECT * FROM tskTaskList WHERE 1=0 "
        Else
            ' Only this task's row is loaded; tasks in the collection with other ids find nothing
            ' to modify or delete.
            strSQL = "SELECT * FROM tskTaskList WHERE tskTaskId = " & intTaskId
        End If

        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            myOleDBDataAdapter = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
            myOleDBCommandBuilder = New OleDb.OleDbCommandBuilder(myOleDBDataAdapter)
            myOleDBDataAdapter.Fill(adoPrimaryRS)
        Else
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            mySQLDataAdapter = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            mySQLCommandBuilder = New SqlClient.SqlCommandBuilder(mySQLDataAdapter)
            mySQLDataAdapter.Fill(adoPrimaryRS)
        End If

        If adoPrimaryRS.Tables.Count > 0 Then

            For Each objData In Tasks
                ' Delete only marks the row; the adapter's Update later sends the DELETE.
                If objData.TaskDeleted Then ' delete the current record.
                    For Each adoNewRow In adoPrimaryRS.Tables(0).Rows
                        ' Fields of a row marked Deleted cannot be read, so such rows are skipped
                        ' before TaskId is compared.
                        If adoNewRow.RowState <> DataRowState.Deleted Then
                            ' only cope with those not already deleted
                            If adoNewRow.Item("tskTaskId") = objData.TaskId Then
                                adoNewRow.Delete()
                                Exit For
                            End If
                        End If
                    Next

                End If

                ' Processing continues after a delete; a deleted task that is also flagged as
                ' modified finds only the deleted row and is skipped.
                bAddRecord = False
                If objData.TaskAdded Then
                    ' add record
                    adoNewRow = adoPrimaryRS.Tables(0).NewRow
                    bAddRecord = True
                ElseIf objData.TaskModified Then
                    ' add/update record
                    For Each adoNewRow In adoPrimaryRS.Tables(0).Rows
                        If adoNewRow.RowState = DataRowState.Deleted Then Continue For
                        ' Here bAddRecord means a matching row was found; adoNewRow stays on that
                        ' row, which is edited in place. If nothing matches, the task is skipped
                        ' rather than inserted.
                        If adoNewRow.Item("tskTaskId") = objData.TaskId Then
                            bAddRecord = True
                            Exit For
                        End If
                    Next
                End If

                If bAddRecord Then
                    ' With Access, empty details are stored as a single space; SQL Server receives
                    ' the empty string as it is.
                    If mbAccessDatabase And objData.TaskDetails = "" Then
                        objData.TaskDetails = Space(1)
                    End If
                    With adoNewRow
                        .Item("tskTaskDetails") = objData.TaskDetails
                        ' The fields RetrieveRelated reads; a date of #12:00:00 AM# is written as NULL.
                        .Item("tskPersonId") = objData.PersonId
                        .Item("tskAssociatedType") = objData.AssociatedType
                        .Item("tskAssociatedId") = objData.AssociatedID
                        .Item("tskTableType") = objData.TableType
                        .Item("tskTableItemId") = objData.TableItemID
                        .Item("tskTargetDate") = IIf(objData.TargetDate = #12:00:00 AM#, DBNull.Value, objData.TargetDate)
                        .Item("tskAssignedDate") = IIf(objData.AssignedDate = #12:00:00 AM#, DBNull.Value, objData.AssignedDate)
                        .Item("tskCompletedDate") = IIf(objData.CompletedDate = #12:00:00 AM#, DBNull.Value, objData.CompletedDate)
                        .Item("tskTaskPriority") = objData.TaskPriority
                        .Item("tskAssignedBy") = objData.AssignedBy
                        .Item("tskTaskType") = objData.TaskType
                        ' The flag is stored as 1 or 0, which RetrieveRelated reads back by
                        ' comparing with "0".
                        .Item("tskTaskCompleted") = IIf(objData.TaskCompleted, 1, 0)
                        ' Each written row is stamped with the server time from
                        ' RetrieveCurrentServerDateTime, not with a date taken from the Task.
                        .Item("tskTaskModifiedDate") = datServerDateTime
                        .Item("tskTaskModifiedBy") = objData.TaskModifiedBy
                    End With
                    ' Only new rows need adding; a modified row is already in the table and was
                    ' edited in place.
                    If objData.TaskAdded Then
                        adoPrimaryRS.Tables(0).Rows.Add(adoNewRow)
                    End If
                End If
            Next
            ' A single Update sends every insert, update and delete. The command builder derives
            ' these commands from the SELECT *, which needs a primary key in tskTaskList for
            ' updates and deletes.
            If mbAccessDatabase Then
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
            Return True
        Else
            ' This returns False when the fill produced no table.
            Return False
        End If
UpdateError:
        Return False
    End Function

End Class
