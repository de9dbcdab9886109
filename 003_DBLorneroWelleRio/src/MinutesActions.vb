' Loads the actions of one meeting sequence from the mtgMeetingAction table into a Collection of
' MinutesAction objects, and writes changes back from such a collection or, for an action's
' follow-up rows in mtgMeetingActionUpdate, from a DataTable. Every method shares module-level
' state: mbAccessDatabase chooses the OleDb (Access) or SqlClient (SQL Server) path, mstrConn is
' the connection string, and cnOleDB and cnSQL are replaced by each call that opens a connection.
' The write methods call RetrieveCurrentServerDateTime first so that datServerDateTime holds the
' server time that is stamped on every saved row. Update detects clashes by comparing each
' action's RecordRetrievedDate, set by RetrieveRelated, with the stored modified date.
Option Strict Off
Option Explicit On
Imports System.Collections
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class MinutesActions

    ''' <summary>
    ''' Holds the collection most recently built by RetrieveRelated. Each call assigns a new
    ''' Collection rather than clearing this one, so a collection already returned to a caller is
    ''' left as it was.
    ''' </summary>
    Private mcol As New Collection

    Public Sub New()
        mcol = New Collection
    End Sub

    ''' <summary>
    ''' Returns the actions keyed by ActionId as text and ordered by ActionComparer. Returns Nothing
    ''' on any runtime error, because the handler exits without setting a return value, so callers
    ''' must test the result for Nothing.
    ''' </summary>
    Public Function RetrieveRelated(ByVal intReferenceId As Integer) As Collection
        ' function to retrieve all meeting actions records for a meeting sequence
        Dim datDataSet As DataSet = New DataSet()
        Dim strSQL As String
        Dim datDataRow As DataRow
        On Error GoTo ErrorHandler

        mcol = Nothing
        mcol = New Collection

        ' The server clock is read in the same query and returned on every row as ServerDateTime.
        ' That gives each action a retrieval time from the same clock that later stamps
        ' mtgActionModifiedDate, which is what makes the comparison in Update meaningful. Now() is
        ' used for Access and GetDate() for SQL Server.
        strSQL = "SELECT *, " & IIf(mbAccessDatabase, "Now()", "GetDate()") & _
         " as ServerDateTime " & _
         " FROM mtgMeetingAction WHERE mtgMeetingSequenceId = " & intReferenceId
        ' This string order is replaced by the sort below. For example, "A/10" comes before "A/2"
        ' as strings, but ActionComparer puts "A/2" first.
        strSQL = strSQL & " ORDER BY mtgActionCode"
        Call RetrieveDataSet(datDataSet, strSQL, "")

        If datDataSet.Tables.Count > 0 Then
            'Process the records in the dataset to add them to collection
            For Each datDataRow In datDataSet.Tables(0).Rows
                ' The object is created inside the loop, so each row adds a separate instance to
                ' the collection.
                Dim MeetingAction As New MinutesAction
                MeetingAction.MeetingSequenceId = CInt(datDataRow("mtgMeetingSequenceId"))
                MeetingAction.ActionId = CInt(datDataRow("mtgActionId"))
                MeetingAction.MeetingId = CInt(datDataRow("mtgMeetingId"))
                MeetingAction.ActionCode = datDataRow("mtgActionCode").ToString
                MeetingAction.ActionDetails = Trim(datDataRow("mtgActionDetails").ToString)
                MeetingAction.ActionPriority = datDataRow("mtgActionPriority").ToString
                MeetingAction.ActionStatus = datDataRow("mtgActionStatus").ToString
                ' DBNull.ToString gives an empty string, which is not numeric, so a missing owner
                ' becomes 0. With Option Strict Off, the IIf result is converted implicitly to
                ' Integer.
                MeetingAction.ActionOwner = IIf(IsNumeric(datDataRow("mtgActionOwner").ToString), datDataRow("mtgActionOwner").ToString, 0)
                ' A null or unparsable date becomes Date.MinValue. Update turns Date.MinValue back
                ' into DBNull, so Date.MinValue stands for "no date" on both the load and the
                ' save.
                MeetingAction.ActionDate = IIf(IsDate(datDataRow("mtgActionDate").ToString), datDataRow("mtgActionDate").ToString, Date.MinValue)
                MeetingAction.ActionTargetDate = IIf(IsDate(datDataRow("mtgActionTargetDate").ToString), datDataRow("mtgActionTargetDate").ToString, Date.MinValue)
                MeetingAction.ActionActualDate = IIf(IsDate(datDataRow("mtgActionActualDate").ToString), datDataRow("mtgActionActualDate").ToString, Date.MinValue)
                ' This is the retrieval time that Update checks against the stored
                ' mtgActionModifiedDate to detect changes made by other users.
                MeetingAction.RecordRetrievedDate = IIf(IsDate(datDataRow("ServerDateTime").ToString), datDataRow("ServerDateTime").ToString, Date.MinValue)
                MeetingAction.ActionModifiedDate = IIf(IsDate(datDataRow("mtgActionModifiedDate").ToString), datDataRow("mtgActionModifiedDate").ToString, Date.MinValue)
                MeetingAction.ActionModifiedBy = IIf(IsNumeric(datDataRow("mtgActionModifiedBy").ToString), datDataRow("mtgActionModifiedBy").ToString, 0)
                ' Collection.Add raises an error on a duplicate key, so two rows with the same
                ' mtgActionId send control to the handler, and the method returns Nothing.
                mcol.Add(MeetingAction, CStr(MeetingAction.ActionId))
            Next datDataRow
        End If
        datDataSet.Dispose()

        'Sort the collection of actions
        Dim colSort As New ArrayList(mcol.Count)
        ' A VB Collection cannot be sorted, so the actions are copied into an ArrayList, sorted
        ' there and then copied back.
        Dim MeetingSortAction As MinutesAction
        For Each MeetingSortAction In mcol
            colSort.Add(MeetingSortAction)
        Next

        ' ActionComparer splits each code at its last "/". Prefixes are compared as strings, and
        ' equal prefixes with integer tails are compared by number: "B/3" against "B/12" gives 3 <
        ' 12, so "B/3" comes first. Codes without "/", or codes whose tail is not an integer such
        ' as "A/x", are compared as whole strings.
        colSort.Sort(New ActionComparer)

        ' A Collection keeps insertion order, so rebuilding it from the sorted list fixes the
        ' order the caller sees, while the ActionId keys still allow lookup by id.
        mcol = Nothing
        mcol = New Collection
        For Each MeetingSortAction In colSort
            mcol.Add(MeetingSortAction, CStr(MeetingSortAction.ActionId))
        Next

        Return mcol
' Reached only on an error. Exit Function leaves the return value at Nothing.
ErrorHandler:
        Exit Function
    End Function

    ''' <summary>
    ''' Loads every stored action row of the sequence into a DataSet, applies the Deleted, Added and
    ''' Modified flags of each MinutesAction to those rows, then saves all the changes with one
    ''' adapter Update. Returns True only when the table was processed and saved. Returns False on a
    ''' concurrency clash or a runtime error.
    ''' </summary>
    Public Function Update(ByVal intReferenceId As Integer, ByVal Actions As Collection) As Boolean
        Dim Action As New MinutesAction
        Dim bExists As Boolean
        Dim daUpd As OleDbDataAdapter
        Dim cmBuilder As OleDbCommandBuilder
        Dim daUpdSQL As SqlDataAdapter
        Dim cmBuilderSQL As SqlCommandBuilder
        Dim datDataSet As DataSet = New DataSet()
        Dim strSQL As String
        Dim datDataRow As DataRow
        Dim datLastModifiedDate As Date = Date.MinValue
        Dim datModifiedDate As Date = Date.Now
        Dim strUpdateType As String = ""
        Dim strDescription As String
        Dim intAuditID As Integer
        Dim strDetails As String
        Dim intModifiedBy As Integer

        On Error GoTo ErrorHandler

        Update = False

        '******************************************************************
        'set server date/time
        RetrieveCurrentServerDateTime()

        ' The command builders generate their INSERT, UPDATE and DELETE commands from this SELECT
        ' *. They must be created before the adapter's Update is called at the end of the method.
        strSQL = "SELECT * FROM mtgMeetingAction WHERE mtgMeetingSequenceId = " & CStr(intReferenceId)
        ' Fill opens the new connection itself and closes it again, so no Open call is needed
        ' here.
        If mbAccessDatabase = True Then
            cnOleDB = New OleDbConnection(mstrConn)
            daUpd = New OleDbDataAdapter(strSQL, cnOleDB)
            cmBuilder = New OleDbCommandBuilder(daUpd)
            daUpd.Fill(datDataSet)
        Else
            cnSQL = New SqlConnection(mstrConn)
            daUpdSQL = New SqlDataAdapter(strSQL, cnSQL)
            cmBuilderSQL = New SqlCommandBuilder(daUpdSQL)
            daUpdSQL.Fill(datDataSet)
        End If


        If datDataSet.Tables().Count > 0 Then
            'Process the records in the collection and the dataset 
            'to update the database
            For Each Action In Actions
                ' A deleted action only marks its row as Deleted. Rows filled from the database
                ' are Unchanged, so Delete marks them and does not remove them from Rows, and the
                ' enumeration can go on.
                If Action.ActionDeleted Then
                    'need to find and remove the record if it exists 
                    'then leave this part of the loop - no further processing is needed
                    For Each datDataRow In datDataSet.Tables(0).Rows
                        ' Reading a field of a row marked Deleted raises an error, so such rows
                        ' are skipped here and in the search further down.
                        If datDataRow.RowState <> DataRowState.Deleted Then

                            ' Option Strict Off allows this late-bound comparison of the Object
                            ' field with an Integer.
                            If datDataRow("mtgActionId") = Action.ActionId Then
                                strUpdateType = "D"
                                intModifiedBy = Action.ActionModifiedBy
                                intAuditID = Action.ActionId
                                ' found the record to delete - exit loop and don't add
                                datDataRow.Delete()
                                Exit For
                            End If
                        End If
                    Next datDataRow
                End If

                ' A deleted action is still checked below. If it is also flagged Modified, its row
                ' is not found because that row is now marked Deleted, so nothing is written. If
                ' it is flagged Added, a new row is created.
                bExists = False
                ' Added is tested before Modified, so an action that carries both flags is
                ' inserted as a new row.
                If Action.ActionAdded Then
                    ' NewRow gives a detached row with the table's schema. It joins the table only
                    ' at the Rows.Add call further down.
                    datDataRow = datDataSet.Tables(0).NewRow
                    bExists = True
                    strUpdateType = "A"
                ElseIf Action.ActionModified Then
                    ' A modified action whose id matches no live row leaves bExists False and is
                    ' skipped without any error.
                    For Each datDataRow In datDataSet.Tables(0).Rows
                        If datDataRow.RowState <> DataRowState.Deleted Then
                            If datDataRow("mtgActionId") = Action.ActionId Then
                                bExists = True
                                strUpdateType = "U"
                                Exit For
                            End If
                        End If
                    Next datDataRow
                End If

                ' When bExists is True, datDataRow refers to the target row. Exit For leaves the
                ' For Each variable on the matching row.
                If bExists = True Then
                    'Check for concurrency clash
                    datLastModifiedDate = Date.MinValue
                    ' A new row has a DBNull modified date, so datLastModifiedDate stays at
                    ' Date.MinValue and the clash check below always passes.
                    If IsDate(datDataRow("mtgActionModifiedDate")) Then
                        datLastModifiedDate = datDataRow("mtgActionModifiedDate")
                    End If
                    ' A positive result means the row was saved after this action was loaded.
                    ' Example: retrieved at 10:00:00 and stored as modified at 10:00:05 gives 5,
                    ' which is a clash. Returning here skips the adapter Update, so no change from
                    ' this call reaches the database, including deletions already applied to the
                    ' DataSet.
                    If DateDiff(DateInterval.Second, Action.RecordRetrievedDate, datLastModifiedDate) > 0 Then
                        'not valid - other user has modified the record since retrieval
                        MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.Critical, "Lornero welleRio")
                        Return False
                    End If
                    datDataRow("mtgMeetingSequenceId") = Action.MeetingSequenceId
                    datDataRow("mtgActionId") = Action.ActionId
                    datDataRow("mtgMeetingId") = Action.MeetingId
                    datDataRow("mtgActionCode") = Action.ActionCode
                    ' On Access an empty details value is written as a single space. This also
                    ' changes the caller's MinutesAction object.
                    If mbAccessDatabase = True And Action.ActionDetails = "" Then
                        Action.ActionDetails = Space(1)
                    End If
                    datDataRow("mtgActionDetails") = Action.ActionDetails
                    datDataRow("mtgActionPriority") = Action.ActionPriority
                    datDataRow("mtgActionStatus") = Action.ActionStatus
                    datDataRow("mtgActionOwner") = Action.ActionOwner
                    ' Date.MinValue is turned back into DBNull, which reverses the mapping made in
                    ' RetrieveRelated.
                    datDataRow("mtgActionDate") = IIf(Action.ActionDate = Date.MinValue, DBNull.Value, Action.ActionDate)
                    datDataRow("mtgActionTargetDate") = IIf(Action.ActionTargetDate = Date.MinValue, DBNull.Value, Action.ActionTargetDate)
                    datDataRow("mtgActionActualDate") = IIf(Action.ActionActualDate = Date.MinValue, DBNull.Value, Action.ActionActualDate)
                    ' The server time is also kept in datModifiedDate, so the audit entry carries
                    ' the same time as the saved rows.
                    datModifiedDate = datServerDateTime
                    datDataRow("mtgActionModifiedDate") = datModifiedDate
                    datDataRow("mtgActionModifiedBy") = Action.ActionModifiedBy
                    ' Only new rows need attaching. Rows that were found are already in the table
                    ' and were edited in place.
                    If Action.ActionAdded = True Then
                        datDataSet.Tables(0).Rows.Add(datDataRow)
                    End If
                    intModifiedBy = Action.ActionModifiedBy
                    intAuditID = Action.ActionId
                    ' Only the first 100 characters of the details are kept, and they are used
                    ' only in the description of an "A" audit entry.
                    strDetails = Left(Action.ActionDetails, 100)
                End If
            Next Action
            ' One adapter Update sends every pending delete, insert and update in the DataSet
            ' through the generated commands.
            If mbAccessDatabase = True Then
                daUpd.Update(datDataSet)
                cnOleDB.Close()
                daUpd.Dispose()
                daUpd = Nothing
            Else
                daUpdSQL.Update(datDataSet)
                cnSQL.Close()
                daUpdSQL.Dispose()
                daUpdSQL = Nothing
            End If

            'Set function to true as records processed
            Update = True

        End If

        ' One audit entry is written per call. Its type, id, user and details come from the last
        ' action that set them. No entry is written if no action changed.
        Select Case strUpdateType
            Case "A"
                ' The details come from the last action processed, not necessarily from the action
                ' that set type "A".
                strDescription = "New Meeting Action " & strDetails & " record added."
            Case "U"
                strDescription = "Meeting Actions record updated."
            Case "D"
                strDescription = "Meeting Actions record deleted."
        End Select

        ' The call is skipped when no action set a type. Because strDescription is assigned in
        ' every Select branch, it is always set whenever the call is made.
        If strUpdateType <> "" Then UpdateAuditTrail("MTG", intReferenceId, intAuditID, 0, "mtgMeetingActions", strUpdateType, strDescription, datModifiedDate, intModifiedBy)

        ' Update still holds False if no table was filled, and True after a save.
        Exit Function

ErrorHandler:
        ' Any runtime error in the method, including one raised during the adapter Update, ends
        ' here with False.
        Return False
    End Function


    ''' <summary>
    ''' Makes the stored updates of one action match dtData. Stored rows missing from dtData, or
    ''' only in rows deleted there, are deleted, Added rows are inserted, and Modified rows
    ''' overwrite their stored row. dtData must still carry its row states, so AcceptChanges must
    ''' not have been called on it.
    ''' </summary>
    Public Function UpdateActionUpdateData(ByVal intActionId As Integer, ByVal intSequenceId As Integer, ByVal intUserID As Integer, ByVal dtData As DataTable) As Boolean

        Dim blnExists As Boolean
        Dim daUpd As OleDbDataAdapter
        Dim cmBuilder As OleDbCommandBuilder
        Dim daUpdSQL As SqlDataAdapter
        Dim cmBuilderSQL As SqlCommandBuilder
        Dim datDataSet As DataSet = New DataSet()
        Dim strSQL As String
        Dim datDataRow As DataRow
        Dim intActionUpdateId As Integer
        Dim datDataRowToCheck As DataRow
        Dim strDetails As String
        Dim datUpdateDate As Date

        On Error GoTo ErrorHandler

        UpdateActionUpdateData = False
        ' This sets datServerDateTime, which is written as the modified date of every row saved by
        ' this method.
        RetrieveCurrentServerDateTime()

        ' This loads every stored update row of the action. The command builders base their write
        ' commands on this SELECT *.
        strSQL = "SELECT * FROM mtgMeetingActionUpdate WHERE mtgActionId = " & CStr(intActionId)

        If mbAccessDatabase = True Then
            cnOleDB = New OleDbConnection(mstrConn)
            daUpd = New OleDbDataAdapter(strSQL, cnOleDB)
            cmBuilder = New OleDbCommandBuilder(daUpd)
            daUpd.Fill(datDataSet)
        Else
            cnSQL = New SqlConnection(mstrConn)
            daUpdSQL = New SqlDataAdapter(strSQL, cnSQL)
            cmBuilderSQL = New SqlCommandBuilder(daUpdSQL)
            daUpdSQL.Fill(datDataSet)
        End If

        If datDataSet.Tables().Count > 0 Then
            'First process the records in the dataset and remove any
            'updates that have been deleted
            For Each datDataRow In datDataSet.Tables(0).Rows
                ' First pass: a stored row is kept only if some non-deleted row of dtData has the
                ' same mtgActionUpdateId. Otherwise it is marked Deleted. Each stored row is
                ' compared against every row of dtData.
                blnExists = False
                For Each datDataRowToCheck In dtData.Rows
                    ' A row the caller deleted cannot be read, and its update is removed.
                    If datDataRowToCheck.RowState = DataRowState.Deleted Then Continue For
                    If datDataRow("mtgActionUpdateId") = datDataRowToCheck("mtgActionUpdateId") Then
                        blnExists = True
                        Exit For
                    End If
                Next
                If Not blnExists Then
                    datDataRow.Delete()
                End If
            Next

            For Each datDataRowToCheck In dtData.Rows
                blnExists = False
                ' An added row with a null mtgActionUpdateDate is not inserted. Its new row is
                ' created but never added to the table.
                If datDataRowToCheck.RowState = DataRowState.Added Then
                    datDataRow = datDataSet.Tables(0).NewRow
                    blnExists = True
                    If IsDBNull(datDataRowToCheck("mtgActionUpdateDate")) Then
                        blnExists = False
                    End If
                ElseIf datDataRowToCheck.RowState = DataRowState.Modified Then
                    For Each datDataRow In datDataSet.Tables(0).Rows
                        If datDataRow.RowState <> DataRowState.Deleted Then
                            If datDataRowToCheck("mtgActionUpdateId") = datDataRow("mtgActionUpdateId") Then
                                blnExists = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                If blnExists Then
                    intActionUpdateId = 0
                    ' A null id becomes 0. Val reads the leading number of the text, so "12" gives
                    ' 12, and the result is converted implicitly to Integer.
                    If Not IsDBNull(datDataRowToCheck("mtgActionUpdateId")) Then
                        intActionUpdateId = Val(datDataRowToCheck("mtgActionUpdateId"))
                    End If
                    datUpdateDate = Date.MinValue
                    If Not IsDBNull(datDataRowToCheck("mtgActionUpdateDate")) Then
                        If IsDate(datDataRowToCheck("mtgActionUpdateDate")) Then
                            datUpdateDate = datDataRowToCheck("mtgActionUpdateDate")
                        End If
                    End If

                    datDataRow("mtgActionId") = intActionId
                    ' These rows are keyed by action and sequence. mtgMeetingId is always stored
                    ' as 0.
                    datDataRow("mtgMeetingId") = 0
                    datDataRow("mtgMeetingSequenceId") = intSequenceId
                    datDataRow("mtgActionUpdateId") = intActionUpdateId
                    ' A missing or invalid date is written as DBNull.
                    datDataRow("mtgActionUpdateDate") = IIf(datUpdateDate = Date.MinValue, DBNull.Value, datUpdateDate)
                    strDetails = datDataRowToCheck("mtgActionUpdateDetails").ToString
                    ' This is the same Access rule as in Update: empty details are saved as a
                    ' single space.
                    If strDetails = "" And mbAccessDatabase = True Then
                        strDetails = Space(1)
                    End If
                    datDataRow("mtgActionUpdateDetails") = strDetails
                    ' The server time fetched at the start of this method.
                    datDataRow("mtgActionUpdateModifiedDate") = datServerDateTime
                    datDataRow("mtgActionUpdateModifiedBy") = intUserID

                    ' Only Added rows need attaching. Matched rows were edited in place.
                    If datDataRowToCheck.RowState = DataRowState.Added Then
                        datDataSet.Tables(0).Rows.Add(datDataRow)
                    End If

                End If
            Next

            ' One adapter Update saves this method's deletes, inserts and updates together.
            If mbAccessDatabase = True Then
                daUpd.Update(datDataSet)
                cnOleDB.Close()
                daUpd.Dispose()
                daUpd = Nothing
            Else
                daUpdSQL.Update(datDataSet)
                cnSQL.Close()
                daUpdSQL.Dispose()
                daUpdSQL = Nothing
            End If

            'Set function to true as records processed
            UpdateActionUpdateData = True

        End If

        ' The method returns True only after the save. If no table was filled, the value set at
        ' the start, False, remains.
        Exit Function

ErrorHandler:
        Return False

    End Function

    ''' <summary>
    ''' Deletes every update row of the action with a single DELETE statement. An id of 0 sends no
    ''' statement.
    ''' </summary>
    Private Function RemoveActionUpdateData(ByVal intActionID As Integer) As Boolean
        Dim strSQL As String

        If intActionID <> 0 Then
            'need to remove the action update record
            strSQL = "DELETE FROM mtgMeetingActionUpdate WHERE mtgActionId = " & CStr(intActionID)

            ' A failure has already been reported to the user inside ExecuteDeleteCommand.
            If ExecuteDeleteCommand(strSQL) = False Then
                RemoveActionUpdateData = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs a statement on a connection opened only for this call. On failure it shows the error
    ''' text and returns False, and the Finally block still closes the connection. It returns True
    ''' only when the statement ran.
    ''' </summary>
    Private Function ExecuteDeleteCommand(ByVal strSQL As String) As Boolean
        Dim cmOleDB As OleDbCommand
        Dim cmSQL As SqlCommand

        If mbAccessDatabase = True Then
            'opens a connection and command object for MS Access
            Try
                ' This replaces the shared cnOleDB reference that the other methods of this class
                ' also assign.
                cnOleDB = New OleDbConnection(mstrConn)
                cnOleDB.Open()
                cmOleDB = New OleDbCommand(strSQL, cnOleDB)
                cmOleDB.ExecuteNonQuery()
            Catch
                MsgBox("Error occurred in removing associated benefit measurement details - " & Err.Description, MsgBoxStyle.Critical, "Lornero welleRio")
                Return False
            Finally
                cnOleDB.Close()
            End Try
        Else
            'opens a connection and command object for SQL Server
            Try
                ' This replaces the shared cnSQL reference in the same way as the Access branch.
                cnSQL = New SqlConnection(mstrConn)
                cnSQL.Open()
                cmSQL = New SqlCommand(strSQL, cnSQL)
                cmSQL.ExecuteNonQuery()
            Catch
                MsgBox("Error occurred in removing associated benefit measurement details - " & Err.Description, MsgBoxStyle.Critical, "Lornero welleRio")
                Return False
            Finally
                cnSQL.Close()
            End Try
        End If
        'Set function value - call successful
        ExecuteDeleteCommand = True

    End Function

End Class

#Region "Minutes Action detail class"
''' <summary>
''' Holds one meeting action as a plain data object. RetrieveRelated fills it from a row, and Update
''' reads it back, using the three flags to choose between delete, insert and update. Date
''' properties use Date.MinValue to mean that the stored value was null or not a valid date.
''' </summary>
Public Class MinutesAction

    Private mintMeetingSequenceId As Integer
    Private mintActionId As Integer
    Private mintMeetingId As Integer
    Private mstrActionCode As String
    Private mdatActionDate As Date
    Private mstrActionDetails As String
    Private mintActionOwner As Integer
    Private mstrActionStatus As String
    Private mstrActionPriority As String
    Private mdatActionTargetDate As Date
    Private mdatActionActualDate As Date
    ''' <summary>
    ''' This is the server time at load, taken from the ServerDateTime column. Update compares it
    ''' with the stored modified date to detect concurrent edits.
    ''' </summary>
    Private mdatRecordRetrievedDate As Date
    Private mdatActionModifiedDate As Date
    Private mintActionModifiedBy As Integer
    ''' <summary>
    ''' When this is set, Update marks the stored row with this ActionId as Deleted.
    ''' </summary>
    Private mbActionDeleted As Boolean

    ' new flag to indicate if a record for an action has been added
    ' (so correct action is taken at update time)
    Private mbActionAdded As Boolean
    ' new flag to indicate if a record has been modified 
    Private mbActionModified As Boolean

    Public Property ActionDeleted() As Boolean
        Get
            ActionDeleted = mbActionDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbActionDeleted = Value
        End Set
    End Property

    Public Property ActionAdded() As Boolean
        Get
            ActionAdded = mbActionAdded
        End Get
        Set(ByVal Value As Boolean)
            mbActionAdded = Value
        End Set
    End Property

    Public Property ActionModified() As Boolean
        Get
            ActionModified = mbActionModified
        End Get
        Set(ByVal Value As Boolean)
            mbActionModified = Value
        End Set
    End Property


    Public Property MeetingSequenceId() As Integer
        Get
            MeetingSequenceId = mintMeetingSequenceId
        End Get
        Set(ByVal Value As Integer)
            mintMeetingSequenceId = Value
        End Set
    End Property

    Public Property ActionId() As Integer
        Get
            ActionId = mintActionId
        End Get
        Set(ByVal Value As Integer)
            mintActionId = Value
        End Set
    End Property

    Public Property MeetingId() As Integer
        Get
            MeetingId = mintMeetingId
        End Get
        Set(ByVal Value As Integer)
            mintMeetingId = Value
        End Set
    End Property

    Public Property ActionCode() As String
        Get
            ActionCode = mstrActionCode
        End Get
        Set(ByVal Value As String)
            mstrActionCode = Value
        End Set
    End Property


    Public Property ActionDetails() As String
        Get
            ActionDetails = mstrActionDetails
        End Get
        Set(ByVal Value As String)
            mstrActionDetails = Value
        End Set
    End Property

    Public Property ActionPriority() As String
        Get
            ActionPriority = mstrActionPriority
        End Get
        Set(ByVal Value As String)
            mstrActionPriority = Value
        End Set
    End Property

    Public Property ActionStatus() As String
        Get
            ActionStatus = mstrActionStatus
        End Get
        Set(ByVal Value As String)
            mstrActionStatus = Value
        End Set
    End Property

    Public Property ActionOwner() As Integer
        Get
            ActionOwner = mintActionOwner
        End Get
        Set(ByVal Value As Integer)
            mintActionOwner = Value
        End Set
    End Property

    Public Property ActionDate() As Date
        Get
            ActionDate = mdatActionDate
        End Get
        Set(ByVal Value As Date)
            mdatActionDate = Value
        End Set
    End Property

    Public Property ActionTargetDate() As Date
        Get
            ActionTargetDate = mdatActionTargetDate
        End Get
        Set(ByVal Value As Date)
            mdatActionTargetDate = Value
        End Set
    End Property

    Public Property ActionActualDate() As Date
        Get
            ActionActualDate = mdatActionActualDate
        End Get
        Set(ByVal Value As Date)
            mdatActionActualDate = Value
        End Set
    End Property

    Public Property RecordRetrievedDate() As Date
        Get
            RecordRetrievedDate = mdatRecordRetrievedDate
        End Get
        Set(ByVal Value As Date)
            mdatRecordRetrievedDate = Value
        End Set
    End Property

    Public Property ActionModifiedDate() As Date
        Get
            ActionModifiedDate = mdatActionModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatActionModifiedDate = Value
        End Set
    End Property

    Public Property ActionModifiedBy() As Integer
        Get
            ActionModifiedBy = mintActionModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintActionModifiedBy = Value
        End Set
    End Property

End Class
#End Region
