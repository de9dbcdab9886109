' Loads and saves one row of mtgMeetingSequence through either an Access (OleDb) or a SQL Server
' connection, chosen by the flag given to the constructor, and holds the row's columns as
' properties. Retrieve fills the properties and can also fill the minutes, actions and documents
' collections through their helper objects. Update writes the properties back and records an audit
' entry. The server time captured by Retrieve is the baseline Update uses to refuse saving over a
' row changed since it was read, and Update moves that baseline forward after each save. Child
' collections are saved separately through the ...Update functions, which use the current sequence
' id.
Option Explicit On 

Imports System.Data.SqlClient
Public Class MeetingSequence

#Region "private class local variables - properties"

    Private mintMeetingSequenceId As Integer
    Private mintMeetingLevelId As Integer
    Private mstrMeetingLevel As String
    Private mstrMeetingTitle As String
    Private mstrMeetingPurpose As String
    Private mstrMeetingDefaultVenue As String
    Private mstrMeetingFrequency As String
    Private mintMeetingDay As Integer
    Private mstrMeetingDateDesc As String
    Private mdatMeetingInitialDate As Date
    ''' <summary>
    ''' Server time returned with the last Retrieve, or set by the last successful save, and
    ''' compared by Update against the row's modified date; it stays at MinValue if neither has
    ''' happened.
    ''' </summary>
    Private mdatRecordRetrievedDate As Date
    Private mdatMeetingSequenceModifiedDate As Date
    Private mintMeetingSequenceModifiedBy As Integer
    Private mbMeetingSequenceDisabled As Boolean

    'Flags
    Private mbMeetingSequenceDeleted As Boolean
    Private mbMeetingSequenceAdded As Boolean
    Private mbMeetingSequenceModified As Boolean

    'Declare collection object to hold minutes objects
    Private mcolMinutes As Collection
    ''' <summary>
    ''' Helper whose RetrieveRelated and Update load and save the minutes collection for this
    ''' sequence id; the actions and documents pairs below work the same way.
    ''' </summary>
    Private ctrlMinutes As Minutes

    'Declare collection object to hold action objects
    Private mcolActions As Collection
    Private ctrlActions As MinutesActions
    'Declare collection object to hold document objects
    Private mcolDocuments As Collection
    Private ctrlDocuments As Documents


#End Region

    Public Property Minutes() As Collection
        Get
            Minutes = mcolMinutes
        End Get
        Set(ByVal Value As Collection)
            mcolMinutes = Value
        End Set
    End Property
    Public Property Actions() As Collection
        Get
            Actions = mcolActions
        End Get
        Set(ByVal Value As Collection)
            mcolActions = Value
        End Set
    End Property
    Public Property Documents() As Collection
        Get
            Documents = mcolDocuments
        End Get
        Set(ByVal Value As Collection)
            mcolDocuments = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the shared database type and connection string read by the data calls, and starts with
    ''' empty child collections so their properties are not Nothing before any retrieve.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        MyBase.New()

        'Database type sql server/access and connection string
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
        mcolMinutes = New Collection
        ctrlMinutes = New Minutes

        'Declare collection object to hold action objects
        mcolActions = New Collection
        ctrlActions = New MinutesActions
        'Declare collection object to hold document objects
        mcolDocuments = New Collection
        ctrlDocuments = New Documents

    End Sub


    Public Property MeetingSequenceDeleted() As Boolean
        Get
            MeetingSequenceDeleted = mbMeetingSequenceDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbMeetingSequenceDeleted = Value
        End Set
    End Property
    Property MeetingSequenceAdded() As Boolean
        Get
            MeetingSequenceAdded = mbMeetingSequenceAdded
        End Get
        Set(ByVal Value As Boolean)
            mbMeetingSequenceAdded = Value
        End Set
    End Property
    Property MeetingSequenceModified() As Boolean
        Get
            MeetingSequenceModified = mbMeetingSequenceModified
        End Get
        Set(ByVal Value As Boolean)
            mbMeetingSequenceModified = Value
        End Set
    End Property
    Property MeetingSequenceId() As Integer
        Get
            MeetingSequenceId = mintMeetingSequenceId
        End Get
        Set(ByVal Value As Integer)
            mintMeetingSequenceId = Value
        End Set
    End Property
    Public Property MeetingLevel() As String
        Get
            MeetingLevel = mstrMeetingLevel
        End Get
        Set(ByVal Value As String)
            mstrMeetingLevel = Value
        End Set
    End Property
    Public Property MeetingLevelId() As Integer
        Get
            MeetingLevelId = mintMeetingLevelId
        End Get
        Set(ByVal Value As Integer)
            mintMeetingLevelId = Value
        End Set
    End Property
    Public Property MeetingTitle() As String
        Get
            MeetingTitle = mstrMeetingTitle
        End Get
        Set(ByVal Value As String)
            mstrMeetingTitle = Value
        End Set
    End Property
    Public Property MeetingPurpose() As String
        Get
            MeetingPurpose = mstrMeetingPurpose
        End Get
        Set(ByVal Value As String)
            mstrMeetingPurpose = Value
        End Set
    End Property
    Public Property MeetingDefaultVenue() As String
        Get
            MeetingDefaultVenue = mstrMeetingDefaultVenue
        End Get
        Set(ByVal Value As String)
            mstrMeetingDefaultVenue = Value
        End Set
    End Property
    Public Property MeetingFrequency() As String
        Get
            MeetingFrequency = mstrMeetingFrequency
        End Get
        Set(ByVal Value As String)
            mstrMeetingFrequency = Value
        End Set
    End Property
    Public Property MeetingDay() As Integer
        Get
            MeetingDay = mintMeetingDay
        End Get
        Set(ByVal Value As Integer)
            mintMeetingDay = Value
        End Set
    End Property
    Public Property MeetingDateDesc() As String
        Get
            MeetingDateDesc = mstrMeetingDateDesc
        End Get
        Set(ByVal Value As String)
            mstrMeetingDateDesc = Value
        End Set
    End Property
    Public Property MeetingInitialDate() As Date
        Get
            MeetingInitialDate = mdatMeetingInitialDate
        End Get
        Set(ByVal Value As Date)
            mdatMeetingInitialDate = Value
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

    Property MeetingSequenceDisabled() As Boolean
        Get
            MeetingSequenceDisabled = mbMeetingSequenceDisabled
        End Get
        Set(ByVal Value As Boolean)
            mbMeetingSequenceDisabled = Value
        End Set
    End Property
    Public Property MeetingSequenceModifiedDate() As Date
        Get
            MeetingSequenceModifiedDate = mdatMeetingSequenceModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatMeetingSequenceModifiedDate = Value
        End Set
    End Property
    Public Property MeetingSequenceModifiedBy() As Integer
        Get
            MeetingSequenceModifiedBy = mintMeetingSequenceModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintMeetingSequenceModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the row with the given id and copies each column into its field, turning invalid
    ''' numbers into 0 and invalid dates into MinValue. Returns True whenever no error is raised,
    ''' even if no row matched, in which case the fields keep their earlier values. With
    ''' bRetrieveChildren the three child collections are then loaded for the same id, and their
    ''' results do not change the return value.
    ''' </summary>
    Public Function Retrieve(ByVal intReferenceId As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean
        Dim dsRetrieve As New DataSet
        On Error GoTo ErrorTrap

        Dim dr As DataRow
        Dim strSQL As String

        ' The server's own clock is selected with the row, using Now() for Access and GetDate()
        ' for SQL Server, so the concurrency baseline comes from the database rather than this
        ' machine.
        strSQL = "SELECT *, " & IIf(mbAccessDatabase, "Now()", "GetDate()") & " as ServerDateTime  FROM mtgMeetingSequence" _
                & " WHERE mtgMeetingSequenceId = " & intReferenceId

        RetrieveDataSet(dsRetrieve, strSQL, "")

        'set properties if got row back
        If dsRetrieve.Tables.Count > 0 Then
            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                dr = dsRetrieve.Tables(0).Rows(0)

                'reference item primary key
                mintMeetingSequenceId = CInt(dr("mtgMeetingSequenceId"))
                mstrMeetingLevel = dr("mtgMeetingLevel").ToString
                mintMeetingLevelId = dr("mtgMeetingLevelId")
                mstrMeetingTitle = dr("mtgMeetingTitle").ToString
                ' This also undoes the single space Update writes on Access for an empty purpose.
                mstrMeetingPurpose = Trim(dr("mtgMeetingPurpose").ToString) 'strip off any trailing spaces
                mstrMeetingDefaultVenue = dr("mtgMeetingDefaultVenue").ToString
                mstrMeetingFrequency = dr("mtgMeetingFrequency").ToString
                mstrMeetingDateDesc = dr("mtgMeetingDateDesc").ToString
                ' Text that is not numeric, including the empty string from a null column, gives
                ' 0; for example "abc" gives 0 and "3" gives 3.
                mintMeetingDay = CInt(IIf(IsNumeric(dr("mtgMeetingDay").ToString), dr("mtgMeetingDay").ToString, 0))
                ' A null or unparsable date becomes MinValue, which Update turns back into a
                ' database null.
                mdatMeetingInitialDate = CDate(IIf(IsDate(dr("mtgMeetingInitialDateTime").ToString), dr("mtgMeetingInitialDateTime").ToString, System.DateTime.MinValue))
                ' True only when the column's text is exactly "1", matching the "1"/"0" strings
                ' Update writes.
                mbMeetingSequenceDisabled = CBool(IIf(dr("mtgSequenceDisabled").ToString = "1", True, False))


                'retrieved date
                mdatRecordRetrievedDate = CDate(IIf(IsDate(dr("ServerDateTime").ToString), dr("ServerDateTime").ToString, System.DateTime.MinValue))

                'get last modified details
                mdatMeetingSequenceModifiedDate = CDate(IIf(IsDate(dr("mtgMeetingModifiedDate").ToString), dr("mtgMeetingModifiedDate").ToString, System.DateTime.MinValue))
                mintMeetingSequenceModifiedBy = CInt(IIf(IsNumeric(dr("mtgMeetingModifiedBy").ToString), dr("mtgMeetingModifiedBy").ToString, 0))

            End If
        End If

        dsRetrieve.Dispose()

        Retrieve = True

        If bRetrieveChildren Then
            RetrieveMinutes(intReferenceId)
            RetrieveActions(intReferenceId)
            RetrieveDocuments(intReferenceId)
        End If

        Exit Function

' Errors raised in the child loads also end here; any error returns False and is passed to
' ExceptionHandler.
ErrorTrap:
        Retrieve = False
        ExceptionHandler()

        Exit Function
    End Function
    ''' <summary>
    ''' Replaces the minutes collection with what the helper returns for the id; returns False when
    ''' the helper returns Nothing, which leaves the property Nothing.
    ''' </summary>
    Public Function RetrieveMinutes(ByVal intRefNumber As Integer) As Boolean
        mcolMinutes = ctrlMinutes.RetrieveRelated(intRefNumber)
        RetrieveMinutes = Not mcolMinutes Is Nothing
        Exit Function
    End Function
    Public Function RetrieveActions(ByVal intRefNumber As Integer) As Boolean
        mcolActions = ctrlActions.RetrieveRelated(intRefNumber)
        RetrieveActions = Not mcolActions Is Nothing
        Exit Function
    End Function
    Public Function RetrieveDocuments(ByVal intRefNumber As Integer) As Boolean
        mcolDocuments = ctrlDocuments.RetrieveRelated(intRefNumber, "")
        RetrieveDocuments = Not mcolDocuments Is Nothing
        Exit Function
    End Function

    'Update/Add MeetingSequence
    Public Function Update(ByVal intReferenceId As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean
        'function used to update/add item to database

        ' Adapters for access and sql server
        Dim daOleDB As OleDb.OleDbDataAdapter
        ' Update saves the fields to the row with the given id, or to a new row when bNewItem is
        ' True, and returns True after the adapter writes it. It returns False without saving when
        ' the id is 0 for an existing item, when no row has that id, or when the row changed after
        ' this object read it. Unlike Retrieve, errors here are not passed to ExceptionHandler.
        Dim daSQL As SqlClient.SqlDataAdapter

        ' Command builders for access and sql server
        Dim cbOleDB As OleDb.OleDbCommandBuilder
        Dim cbSQL As SqlClient.SqlCommandBuilder

        Dim strSQL As String
        Dim dsUpdate As New DataSet

        Dim newRow As DataRow

        Dim strType As String = "U"
        Dim intUserId As Integer
        Dim datModifiedDate As Date = System.DateTime.MinValue
        ' Replaced by the server time once a row is found, and that value is what the audit entry
        ' records.
        Dim datAuditDate As Date = System.DateTime.Now
        Dim strAuditDescription As String

        On Error GoTo ErrorTrap

        Dim dr As DataRow
        Dim bResult As Boolean = False

        'get current system date and time
        RetrieveCurrentServerDateTime()

        ' An id of 0 is accepted only for a new row; otherwise the function returns False before
        ' touching the database.
        If intReferenceId = 0 And bNewItem = False Then
            Exit Function
        End If

        ' WHERE 1=0 returns no rows but still gives the adapter the table's columns, so a blank
        ' row with the right schema can be added and the command builder can generate the INSERT.
        strSQL = IIf(bNewItem, "SELECT * FROM mtgMeetingSequence WHERE 1=0", "SELECT * FROM mtgMeetingSequence WHERE mtgMeetingSequenceId = " & CStr(intReferenceId))

        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            daOleDB = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
            ' The command builder generates the INSERT and UPDATE commands from this SELECT; the
            ' UPDATE case needs a primary key on the selected table.
            cbOleDB = New OleDb.OleDbCommandBuilder(daOleDB)

            daOleDB.Fill(dsUpdate)

        Else
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            daSQL = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            cbSQL = New SqlClient.SqlCommandBuilder(daSQL)

            daSQL.Fill(dsUpdate)

        End If
        If dsUpdate.Tables.Count > 0 Then
            If bNewItem Then
                newRow = dsUpdate.Tables(0).NewRow()
                dsUpdate.Tables(0).Rows.Add(newRow)
                strType = "A"
            End If

            If dsUpdate.Tables(0).Rows.Count > 0 Then
                dr = dsUpdate.Tables(0).Rows(0)
                If IsDate(dr("mtgMeetingModifiedDate")) Then
                    datModifiedDate = CDate(dr("mtgMeetingModifiedDate"))
                End If

                ' Refuses the save when the row was stamped later than this object's baseline.
                ' Example: read at 10:00:00 and stamped by another save at 10:00:05 gives 5
                ' seconds, so the message shows and False is returned. A new row has no date, so
                ' MinValue gives a negative difference and passes; an object never retrieved has a
                ' MinValue baseline, so any stamped existing row is refused.
                If DateDiff(DateInterval.Second, mdatRecordRetrievedDate, datModifiedDate) > 0 Then
                    MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Lornero welleRio")
                    Exit Function
                End If

                dr("mtgMeetingSequenceId") = mintMeetingSequenceId
                dr("mtgMeetingLevel") = mstrMeetingLevel
                dr("mtgMeetingLevelId") = mintMeetingLevelId
                dr("mtgMeetingTitle") = mstrMeetingTitle
                dr("mtgMeetingDefaultVenue") = mstrMeetingDefaultVenue
                dr("mtgMeetingFrequency") = mstrMeetingFrequency
                dr("mtgMeetingDay") = mintMeetingDay
                dr("mtgMeetingDateDesc") = mstrMeetingDateDesc
                ' MinValue is the marker for no date and is stored as a database null.
                dr("mtgMeetingInitialDateTime") = IIf(mdatMeetingInitialDate = System.DateTime.MinValue, DBNull.Value, mdatMeetingInitialDate)

                ' On Access an empty purpose is saved as a single space, and Retrieve trims it
                ' back to empty.
                If mbAccessDatabase = True And (mstrMeetingPurpose = "") Then
                    mstrMeetingPurpose = Space(1)
                End If
                dr("mtgMeetingPurpose") = mstrMeetingPurpose
                dr("mtgSequenceDisabled") = CStr(IIf(mbMeetingSequenceDisabled, 1, 0))

                'update last modified details
                datAuditDate = datServerDateTime
                ' This stamp is what later saves compare against in the modified-by-another-user
                ' check above.
                dr("mtgMeetingModifiedDate") = datServerDateTime
                dr("mtgMeetingModifiedBy") = mintMeetingSequenceModifiedBy
                intUserId = mintMeetingSequenceModifiedBy
                ' The title, cut to 100 characters, goes into the added-record audit text.
                strAuditDescription = Left(mstrMeetingTitle, 100)
            Else
                ' No row has that id, so nothing is saved and no audit entry is written.
                Exit Function
            End If

            'finally commit the changes
            If mbAccessDatabase Then
                If bNewItem Then
                    ' Attached only for inserts; the new id read back from the row after Update
                    ' below relies on this handler.
                    AddHandler daOleDB.RowUpdated, AddressOf OnRowUpdatedOleDBMainKey
                End If
                daOleDB.Update(dsUpdate)
                cnOleDB.Close()

                daOleDB.Dispose()
                daOleDB = Nothing

            Else
                If bNewItem Then
                    AddHandler daSQL.RowUpdated, AddressOf OnRowUpdatedSQLMainKey
                End If
                daSQL.Update(dsUpdate)
                cnSQL.Close()

                daSQL.Dispose()
                daSQL = Nothing

            End If

            If bNewItem Then
                ' The database id replaces the local one so later saves and the child ...Update
                ' calls use it, and intReferenceId carries it into the audit entry.
                mintMeetingSequenceId = CInt(dsUpdate.Tables(0).Rows(0)("mtgMeetingSequenceId"))
                intReferenceId = mintMeetingSequenceId
            End If
            ' The row now holds this save's stamp, so the next save of this object is checked
            ' against it rather than refused as another user's change.
            mdatRecordRetrievedDate = datServerDateTime

        End If


        bResult = True

        ' strType is "A" for a new row and otherwise stays "U".
        Select Case strType
            Case "A"
                strAuditDescription = "New Meeting Sequence " & strAuditDescription & " record added."
            Case "U"
                strAuditDescription = "Meeting Sequence record updated."
            Case "D"
                strAuditDescription = "Meeting Sequence record deleted."
        End Select

        ' Only saves that reach this point write an audit entry, so a refused or failed save
        ' leaves none.
        UpdateAuditTrail("MTG", intReferenceId, 0, 0, "mtgMeetingSequence", strType, strAuditDescription, _
            datAuditDate, intUserId)

        Update = bResult

        Exit Function

ErrorTrap:
        Update = False
        Exit Function


    End Function

    ''' <summary>
    ''' Saves the minutes under the current sequence id, so for a new sequence it must run after
    ''' Update has filled that id in; the actions and documents versions below need the same order.
    ''' </summary>
    Public Function MinutesUpdate() As Boolean
        Return ctrlMinutes.Update(mintMeetingSequenceId, mcolMinutes)
    End Function
    Public Function ActionsUpdate() As Boolean
        Return ctrlActions.Update(mintMeetingSequenceId, mcolActions)
    End Function
    Public Function DocumentsUpdate() As Boolean
        Return ctrlDocuments.Update(mintMeetingSequenceId, mcolDocuments)
    End Function
End Class
