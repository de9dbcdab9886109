Option Strict Off
Option Explicit On

Public Class User

    Private dsUser As DataSet

    Private mintUserId As Integer
    Private mstrUserName As String
    Private mstrUserDisplayName As String
    Private mstrUserPassword As String
    Private mintUserAccess As Integer
    Private mintUserLevel As Integer
    Private mbUserDisabled As Boolean
    Private mstrPersonSurname As String
    Private mstrPersonForenames As String
    Private mdatUserModifiedDate As Date
    Private mintUserModifiedBy As Integer

    Public Property UserId() As Integer
        Get
            UserId = mintUserId
        End Get
        Set(ByVal Value As Integer)
            mintUserId = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            UserName = mstrUserName
        End Get
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

    Public Property UserDisplayName() As String
        Get
            UserDisplayName = mstrUserDisplayName
        End Get
        Set(ByVal Value As String)
            mstrUserDisplayName = Value
        End Set
    End Property

    Public Property UserPassword() As String
        Get
            UserPassword = mstrUserPassword
        End Get
        Set(ByVal Value As String)
            mstrUserPassword = Value
        End Set
    End Property

    Public Property UserAccess() As Integer
        Get
            UserAccess = mintUserAccess
        End Get
        Set(ByVal Value As Integer)
            mintUserAccess = Value
        End Set
    End Property

    Public Property UserLevel() As Integer
        Get
            UserLevel = mintUserLevel
        End Get
        Set(ByVal Value As Integer)
            mintUserLevel = Value
        End Set
    End Property

    Public Property UserDisabled() As Boolean
        Get
            UserDisabled = mbUserDisabled
        End Get
        Set(ByVal Value As Boolean)
            mbUserDisabled = Value
        End Set
    End Property

    Public Property PersonSurname() As String
        Get
            PersonSurname = mstrPersonSurname
        End Get
        Set(ByVal Value As String)
            mstrPersonSurname = Value
        End Set
    End Property

    Public Property PersonForenames() As String
        Get
            PersonForenames = mstrPersonForenames
        End Get
        Set(ByVal Value As String)
            mstrPersonForenames = Value
        End Set
    End Property

    Public Property UserModifiedDate() As Date
        Get
            UserModifiedDate = mdatUserModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatUserModifiedDate = Value
        End Set
    End Property

    Public Property UserModifiedBy() As Integer
        Get
            UserModifiedBy = mintUserModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintUserModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the flag that makes Update use OleDb when True and SqlClient otherwise, and the
    ''' connection string that Update opens a new connection with on each call.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
    End Sub

    ''' <summary>
    ''' Returns True only when a row with the given id is found and copied into the fields, and
    ''' False when no row matches or any statement raises an error, which jumps to RetrieveErr.
    ''' </summary>
    Public Function Retrieve(ByVal intRefNumber As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean
        '********************************************************/
        'Purpose : Retrieves a single record from the database and
        '         : assign values to the class properties.
        '
        On Error GoTo RetrieveErr

        Dim dsData As DataSet
        Dim drData As DataRow
        Dim strSelect As String
        Dim bFound As Boolean

        dsData = New DataSet
        bFound = False

        ' The LEFT JOIN keeps users that have no personnel row; their surname and forenames come
        ' back as DBNull, and ToString turns those into empty strings.
        strSelect = "SELECT u.*,p.mntPersonSurname, p.mntPersonForenames " & _
                    " FROM mntUser u LEFT JOIN mntPersonnel p on u.mntUserId = p.mntPersonId " & _
                    " WHERE mntUserId = " & intRefNumber
        RetrieveDataSet(dsData, strSelect, "")

        If dsData.Tables.Count > 0 Then
            If dsData.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read, because the WHERE clause selects a single user id.
                With dsData.Tables(0).Rows(0)
                    mintUserId = CInt(.Item("mntUserId"))
                    mstrUserName = .Item("mntUserName").ToString
                    mstrUserDisplayName = .Item("mntUserDisplayName").ToString
                    mstrUserPassword = .Item("mntUserPassword").ToString
                    ' With Option Strict Off the numeric text is converted to Integer on
                    ' assignment; for example "3" gives 3, while empty or null text is not numeric
                    ' and gives 0.
                    mintUserAccess = IIf(IsNumeric(.Item("mntUserAccess").ToString), .Item("mntUserAccess").ToString, 0)
                    mintUserLevel = IIf(IsNumeric(.Item("mntUserLevel").ToString), .Item("mntUserLevel").ToString, 0)
                    ' Only the text "1" gives True; "0", empty text from a null or any other value
                    ' gives False, matching the 1/0 that Update writes.
                    mbUserDisabled = IIf(.Item("mntUserDisabled").ToString = "1", True, False)
                    mstrPersonSurname = .Item("mntPersonSurname").ToString
                    mstrPersonForenames = .Item("mntPersonForenames").ToString
                    ' A null or unparseable date falls back to Date.MinValue rather than raising
                    ' an error.
                    mdatUserModifiedDate = IIf(IsDate(.Item("mntUserModifiedDate").ToString), .Item("mntUserModifiedDate").ToString, Date.MinValue)
                    mintUserModifiedBy = IIf(IsNumeric(.Item("mntUserModifiedBy").ToString), .Item("mntUserModifiedBy").ToString, 0)
                End With

                bFound = True
            End If
        End If

        ' On success the function returns here, so the error block below is reached only through
        ' On Error GoTo.
        dsData.Dispose()
        dsData = Nothing
        drData = Nothing

        Return bFound

' Fields assigned before the failing statement keep their new values, so the object can be left
' partly loaded when False comes back.
RetrieveErr:
        bFound = False
        ExceptionHandler()
        Return bFound
    End Function

    ''' <summary>
    ''' Resets every field to its default but sets the modified date to the current time rather than
    ''' Date.MinValue, and always returns True.
    ''' </summary>
    Public Function Clear() As Boolean
        mintUserId = 0
        mstrUserName = ""
        mstrUserDisplayName = ""
        mstrUserPassword = ""
        mstrPersonSurname = ""
        mstrPersonForenames = ""
        mintUserAccess = 0
        mintUserLevel = 0
        mbUserDisabled = False
        mdatUserModifiedDate = Date.Now
        mintUserModifiedBy = 0
        Clear = True
    End Function

    ''' <summary>
    ''' Writes the fields to one user row, inserting when bNewItem is True and otherwise overwriting
    ''' the row whose id is intRefNumber, then writes an audit entry only when a row was saved.
    ''' </summary>
    Public Function Update(ByVal intRefNumber As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean
        ' ******************************************************
        ' Purpose : Updates the current property values into
        '           the database
        '
        On Error GoTo UpdateErr
        Dim cmdBuilder As OleDb.OleDbCommandBuilder
        Dim da As OleDb.OleDbDataAdapter
        Dim cmdSqlBuilder As Data.SqlClient.SqlCommandBuilder
        Dim daSql As Data.SqlClient.SqlDataAdapter

        Dim ds As DataSet
        Dim dr As DataRow
        Dim strSQLStatement, strAuditDescription, strAuditAction As String
        Dim bFlag As Boolean

        ds = New DataSet()
        bFlag = False

        ' A zero id returns False before any database work, so no audit entry is written.
        If intRefNumber = 0 Then Return bFlag

        ' The 1=0 condition returns no rows but still fills a table with the mntUser columns, so a
        ' new row of the right shape can be created from it.
        If bNewItem = True Then
            strSQLStatement = "SELECT * FROM mntUser WHERE 1=0"
        Else
            strSQLStatement = "SELECT * FROM mntUser WHERE mntUserId = " & intRefNumber.ToString
        End If

        ' The command builder attached to each adapter supplies the insert and update commands
        ' that the adapter's Update runs below, and Fill opens and closes the connection itself.
        If mbAccessDatabase = True Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            da = New OleDb.OleDbDataAdapter(strSQLStatement, cnOleDB)
            cmdBuilder = New OleDb.OleDbCommandBuilder(da)

            da.Fill(ds)
        Else
            cnSQL = New Data.SqlClient.SqlConnection(mstrConn)
            daSql = New Data.SqlClient.SqlDataAdapter(strSQLStatement, cnSQL)
            cmdSqlBuilder = New Data.SqlClient.SqlCommandBuilder(daSql)

            daSql.Fill(ds)
        End If

        If ds.Tables.Count > 0 Then
            If bNewItem = True Then
                dr = ds.Tables(0).NewRow()
                ' The new row's id comes from the UserId property, while the audit entry below
                ' uses intRefNumber, so callers must keep the two equal for new users.
                dr.Item("mntUserId") = mintUserId

                ds.Tables(0).Rows.Add(dr)
            End If

            ' When an existing id matches no row, the table is empty, nothing is written and the
            ' function returns False.
            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0).Rows(0)
                    .Item("mntUserName") = mstrUserName
                    .Item("mntUserDisplayName") = mstrUserDisplayName
                    .Item("mntUserPassword") = mstrUserPassword
                    .Item("mntUserAccess") = mintUserAccess
                    .Item("mntUserLevel") = mintUserLevel
                    .Item("mntUserDisabled") = IIf(mbUserDisabled = True, 1, 0)
                    ' The modified date and modifier come from ServerDateTime and
                    ' mstrCurrentUserId, not from the UserModifiedDate and UserModifiedBy
                    ' properties; Val turns non-numeric user id text into 0.
                    .Item("mntUserModifiedDate") = ServerDateTime()
                    .Item("mntUserModifiedBy") = Val(mstrCurrentUserId)
                End With

                ' The same provider branch as the Fill above is taken, so only the adapter that
                ' was created is used.
                If mbAccessDatabase = True Then
                    da.Update(ds)
                    cnOleDB.Close()
                    da.Dispose()
                    da = Nothing
                Else
                    daSql.Update(ds)
                    cnSQL.Close()
                    daSql.Dispose()
                    daSql = Nothing
                End If
                bFlag = True
            End If
        End If

        ds.Dispose()
        ds = Nothing
        dr = Nothing

        ' Both texts are picked from bNewItem, giving action "A" for an insert and "U" for an
        ' update.
        strAuditDescription = IIf(bNewItem = True, "New User created", "User details updaded")
        strAuditAction = IIf(bNewItem = True, "A", "U")

        If bFlag Then UpdateAuditTrail("MNT", intRefNumber, 0, 0, "mntUser", strAuditAction, strAuditDescription, CInt(Val(mstrCurrentUserId)))

        Return bFlag

' An error in Fill, the row edits or the adapter Update lands here, returning False before the
' audit call is reached.
UpdateErr:
        bFlag = False
        ExceptionHandler()
        Return bFlag
    End Function

End Class
