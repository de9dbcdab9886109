' Holds one mntPersonnel row as private fields behind plain properties and moves it to and from
' the database. Retrieve loads a row by mntPersonId through a module helper, Clear resets the
' fields to a blank record, and Update writes the fields back through a data adapter, OleDb or
' SqlClient depending on the flag given to the constructor. A new record is inserted by calling
' Update with bNewItem True, after which PersonId holds the key read back from the added row; an
' existing one is changed with Update(PersonId). Each successful Update then writes an audit trail
' entry naming PersonModifiedBy as the user.
Option Strict Off
Option Explicit On 
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbType

Public Class Person

    Private dsPerson As DataSet
    Private mintPersonId As Integer
    Private mstrPersonSurname As String
    Private mstrPersonForenames As String
    Private mstrPersonReportInitials As String
    Private mstrPersonTitle As String
    ''' <summary>
    ''' On Access, Update replaces an empty value with a single space, in this field as well as in
    ''' the row, and Retrieve does not trim it, so a reloaded blank note reads " ".
    ''' </summary>
    Private mstrPersonNotes As String
    ''' <summary>
    ''' Retrieve trims it, so the single space Update stores for an empty address on Access comes
    ''' back as "".
    ''' </summary>
    Private mstrPersonAddress As String
    Private mstrPersonTelOffice As String
    Private mstrPersonTelHome As String
    Private mstrPersonFax As String
    Private mstrPersonMobile As String
    Private mstrPersonEmail As String
    Private mstrPersonCompany As String
    Private mstrPersonDepartment As String
    Private mstrPersonJobTitle As String
    ''' <summary>
    ''' Retrieve sets this, the management flag and the retired flag True only when the column's
    ''' text is exactly "1".
    ''' </summary>
    Private mbPersonExternal As Boolean
    Private mbPersonManagement As Boolean
    Private mbPersonRetired As Boolean
    Private mdecPersonInternalRate As Decimal
    Private mdatRecordRetrievedDate As Date
    ''' <summary>
    ''' Retrieve falls back to Date.MinValue for unparsable text and Clear sets the server time;
    ''' Update writes the server time to the row without copying it back here.
    ''' </summary>
    Private mdatPersonModifiedDate As Date
    ''' <summary>
    ''' Update writes it to the row and passes it to the audit trail as the acting user; Clear sets
    ''' it to 0.
    ''' </summary>
    Private mintPersonModifiedBy As Integer

    Public Property PersonId() As Integer
        Get
            Return mintPersonId
        End Get
        Set(ByVal Value As Integer)
            mintPersonId = Value
        End Set
    End Property

    Public Property PersonSurname() As String
        Get
            Return mstrPersonSurname
        End Get
        Set(ByVal Value As String)
            mstrPersonSurname = Value
        End Set
    End Property

    Public Property PersonReportInitials() As String
        Get
            Return mstrPersonReportInitials
        End Get
        Set(ByVal Value As String)
            mstrPersonReportInitials = Value
        End Set
    End Property

    Public Property PersonForenames() As String
        Get
            Return mstrPersonForenames
        End Get
        Set(ByVal Value As String)
            mstrPersonForenames = Value
        End Set
    End Property

    Public Property PersonTitle() As String
        Get
            Return mstrPersonTitle
        End Get
        Set(ByVal Value As String)
            mstrPersonTitle = Value
        End Set
    End Property

    Public Property PersonNotes() As String
        Get
            Return mstrPersonNotes
        End Get
        Set(ByVal Value As String)
            mstrPersonNotes = Value
        End Set
    End Property

    Public Property PersonAddress() As String
        Get
            Return mstrPersonAddress
        End Get
        Set(ByVal Value As String)
            mstrPersonAddress = Value
        End Set
    End Property

    Public Property PersonTelOffice() As String
        Get
            Return mstrPersonTelOffice
        End Get
        Set(ByVal Value As String)
            mstrPersonTelOffice = Value
        End Set
    End Property

    Public Property PersonTelHome() As String
        Get
            Return mstrPersonTelHome
        End Get
        Set(ByVal Value As String)
            mstrPersonTelHome = Value
        End Set
    End Property

    Public Property PersonFax() As String
        Get
            Return mstrPersonFax
        End Get
        Set(ByVal Value As String)
            mstrPersonFax = Value
        End Set
    End Property

    Public Property PersonMobile() As String
        Get
            Return mstrPersonMobile
        End Get
        Set(ByVal Value As String)
            mstrPersonMobile = Value
        End Set
    End Property

    Public Property PersonEmail() As String
        Get
            Return mstrPersonEmail
        End Get
        Set(ByVal Value As String)
            mstrPersonEmail = Value
        End Set
    End Property

    Public Property PersonCompany() As String
        Get
            Return mstrPersonCompany
        End Get
        Set(ByVal Value As String)
            mstrPersonCompany = Value
        End Set
    End Property

    Public Property PersonDepartment() As String
        Get
            Return mstrPersonDepartment
        End Get
        Set(ByVal Value As String)
            mstrPersonDepartment = Value
        End Set
    End Property

    Public Property PersonJobTitle() As String
        Get
            Return mstrPersonJobTitle
        End Get
        Set(ByVal Value As String)
            mstrPersonJobTitle = Value
        End Set
    End Property

    Public Property PersonExternal() As Boolean
        Get
            Return mbPersonExternal
        End Get
        Set(ByVal Value As Boolean)
            mbPersonExternal = Value
        End Set
    End Property

    Public Property PersonManagement() As Boolean
        Get
            Return mbPersonManagement
        End Get
        Set(ByVal Value As Boolean)
            mbPersonManagement = Value
        End Set
    End Property

    Public Property PersonRetired() As Boolean
        Get
            Return mbPersonRetired
        End Get
        Set(ByVal Value As Boolean)
            mbPersonRetired = Value
        End Set
    End Property

    Public Property PersonInternalRate() As Decimal
        Get
            Return mdecPersonInternalRate
        End Get
        Set(ByVal Value As Decimal)
            mdecPersonInternalRate = Value
        End Set
    End Property

    Public Property RecordRetrievedDate() As Date
        Get
            Return mdatRecordRetrievedDate
        End Get
        Set(ByVal Value As Date)
            mdatRecordRetrievedDate = Value
        End Set
    End Property

    Public Property PersonModifiedDate() As Date
        Get
            Return mdatPersonModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatPersonModifiedDate = Value
        End Set
    End Property

    Public Property PersonModifiedBy() As Integer
        Get
            Return mintPersonModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintPersonModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the provider choice and connection string in mbAccessDatabase and mstrConn, which
    ''' Update reads to choose between OleDb and SqlClient.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
    End Sub

    ''' <summary>
    ''' Returns True only when a row with that id is found and copied into the fields; with no row
    ''' the fields keep their previous values and the result is False.
    ''' </summary>
    Public Function Retrieve(ByVal intRefNumber As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean
        ' Any runtime error jumps to RetrieveErr, which returns False after calling the module's
        ' exception handler.
        On Error GoTo RetrieveErr
        Dim datTempSet As DataSet
        Dim datRow As DataRow
        Dim strSQL As String
        Dim bReturn As Boolean = False

        datTempSet = New DataSet

        strSQL = "SELECT * FROM mntPersonnel " & _
            "WHERE mntPersonId = " & intRefNumber

        Call modVelvidexUserMaintenance.RetrieveDataSet(datTempSet, strSQL, "")

        ' Guards against a set with no table and a table with no rows; only the first row is read.
        If datTempSet.Tables.Count > 0 Then
            If datTempSet.Tables(0).Rows.Count > 0 Then

                datRow = datTempSet.Tables(0).Rows(0)

                ' Option Strict Off lets the column value convert to Integer at run time; a DBNull
                ' here would raise an error and end in RetrieveErr.
                mintPersonId = datRow("mntPersonId")
                mstrPersonSurname = datRow("mntPersonSurname").ToString
                mstrPersonForenames = datRow("mntPersonForenames").ToString
                mstrPersonReportInitials = datRow("mntPersonReportInitials").ToString
                mstrPersonTitle = datRow("mntPersonTitle").ToString
                mstrPersonAddress = Trim(datRow("mntPersonAddress").ToString)
                mstrPersonCompany = datRow("mntPersonCompany").ToString
                mstrPersonDepartment = datRow("mntPersonDepartment").ToString
                mstrPersonEmail = datRow("mntPersonEmail").ToString
                mbPersonExternal = IIf(datRow("mntPersonExternal").ToString = "1", True, False)
                mstrPersonFax = datRow("mntPersonFax").ToString
                mstrPersonJobTitle = datRow("mntPersonJobTitle").ToString
                mbPersonManagement = IIf(datRow("mntPersonManagement").ToString = "1", True, False)
                mstrPersonMobile = datRow("mntPersonMobile").ToString
                mstrPersonNotes = datRow("mntPersonNotes").ToString
                mbPersonRetired = IIf(datRow("mntPersonRetired").ToString = "1", True, False)
                mstrPersonTelHome = datRow("mntPersonTelHome").ToString
                mstrPersonTelOffice = datRow("mntPersonTelOffice").ToString
                ' IIf evaluates both branches, which is harmless here because both are ToString
                ' calls; numeric text such as "12.5" converts to 12.5 on assignment, and anything
                ' else, including a null column's empty text, gives 0.
                mdecPersonInternalRate = IIf(IsNumeric(datRow("mntPersonInternalRate").ToString), datRow("mntPersonInternalRate").ToString, 0)
                ' Same pattern: a missing or unparsable date becomes Date.MinValue instead of
                ' raising an error.
                mdatPersonModifiedDate = IIf(IsDate(datRow("mntPersonModifiedDate").ToString), datRow("mntPersonModifiedDate").ToString, Date.MinValue)
                mintPersonModifiedBy = IIf(IsNumeric(datRow("mntPersonModifiedBy").ToString), datRow("mntPersonModifiedBy").ToString, 0)

                datRow = Nothing
                bReturn = True
            End If
        End If

        datTempSet.Dispose()
        datTempSet = Nothing

        Return bReturn
        Exit Function

RetrieveErr:
        Retrieve = False
        Call modVelvidexUserMaintenance.ExceptionHandler()

    End Function

    ''' <summary>
    ''' Resets the fields to a blank record; PersonModifiedDate gets the server time rather than
    ''' Date.MinValue, and the result is always True.
    ''' </summary>
    Public Function Clear() As Boolean

        mintPersonId = 0
        mstrPersonSurname = ""
        mstrPersonForenames = ""
        mstrPersonReportInitials = ""
        mstrPersonTitle = ""
        mstrPersonAddress = ""
        mstrPersonCompany = ""
        mstrPersonDepartment = ""
        mstrPersonEmail = ""
        mbPersonExternal = False
        mstrPersonFax = ""
        mstrPersonJobTitle = ""
        mbPersonManagement = False
        mstrPersonMobile = ""
        mstrPersonNotes = ""
        mbPersonRetired = False
        mstrPersonTelHome = ""
        mstrPersonTelOffice = ""
        mdecPersonInternalRate = 0.0
        mdatPersonModifiedDate = modVelvidexUserMaintenance.ServerDateTime
        mintPersonModifiedBy = 0

        Return True

    End Function

    ''' <summary>
    ''' Returns True only when a row was written, and the audit entry follows only then;
    ''' intRefNumber 0 without bNewItem returns False before any database work.
    ''' </summary>
    Public Function Update(ByVal intRefNumber As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean
        On Error GoTo UpdateErr
        Dim datTempSet As DataSet
        Dim adpTempAccess As OleDbDataAdapter
        Dim cmdTempAccess As OleDbCommandBuilder
        Dim adpTempSQL As SqlDataAdapter
        Dim cmdTempSQL As SqlCommandBuilder
        Dim datRow As DataRow
        Dim strSQL As String
        Dim strDescription As String
        Dim strAuditType As String
        Dim bReturn As Boolean = False

        If intRefNumber = 0 And bNewItem = False Then
            Return bReturn
        End If

        datTempSet = New DataSet

        ' WHERE 1=0 fetches the table's schema with no rows, giving an empty table to which the
        ' new row is then added.
        If bNewItem Then
            strSQL = "SELECT * FROM mntPersonnel WHERE 1=0"
        Else
            strSQL = "SELECT * FROM mntPersonnel WHERE mntPersonId = " & intRefNumber.ToString
        End If

        If mbAccessDatabase Then
            cnOleDB = New OleDbConnection(mstrConn)
            adpTempAccess = New OleDbDataAdapter(strSQL, cnOleDB)
            ' Creating the command builder is what gives the adapter its INSERT and UPDATE
            ' commands, derived from the SELECT; the variable is not read again, but the builder
            ' must exist before Update runs.
            cmdTempAccess = New OleDbCommandBuilder(adpTempAccess)

            ' Fill opens the closed connection and closes it again, so no explicit Open is needed
            ' here.
            adpTempAccess.Fill(datTempSet)
        Else
            cnSQL = New SqlConnection(mstrConn)
            adpTempSQL = New SqlDataAdapter(strSQL, cnSQL)
            cmdTempSQL = New SqlCommandBuilder(adpTempSQL)

            adpTempSQL.Fill(datTempSet)
        End If

        If datTempSet.Tables.Count > 0 Then

            If bNewItem Then
                datRow = datTempSet.Tables(0).NewRow()
                datTempSet.Tables(0).Rows.Add(datRow)
            End If

            ' For a new item this is the row just added; otherwise zero rows means the id was not
            ' found, so nothing is written and the result stays False.
            If datTempSet.Tables(0).Rows.Count > 0 Then

                datRow = datTempSet.Tables(0).Rows(0)

                If mbAccessDatabase = True Then
                    'If no comments has been entered into the notes field
                    '& to overcome mls import problem in access
                    If mstrPersonNotes = "" Then mstrPersonNotes = " "
                    If mstrPersonAddress = "" Then mstrPersonAddress = " "
                End If

                datRow("mntPersonSurname") = mstrPersonSurname
                datRow("mntPersonForenames") = mstrPersonForenames
                datRow("mntPersonReportInitials") = mstrPersonReportInitials
                datRow("mntPersonTitle") = mstrPersonTitle
                datRow("mntPersonAddress") = mstrPersonAddress
                datRow("mntPersonCompany") = mstrPersonCompany
                datRow("mntPersonDepartment") = mstrPersonDepartment
                datRow("mntPersonEmail") = mstrPersonEmail
                datRow("mntPersonExternal") = mbPersonExternal
                datRow("mntPersonFax") = mstrPersonFax
                datRow("mntPersonJobTitle") = mstrPersonJobTitle
                datRow("mntPersonManagement") = mbPersonManagement
                datRow("mntPersonMobile") = mstrPersonMobile
                datRow("mntPersonNotes") = mstrPersonNotes
                datRow("mntPersonRetired") = mbPersonRetired
                datRow("mntPersonTelHome") = mstrPersonTelHome
                datRow("mntPersonTelOffice") = mstrPersonTelOffice
                datRow("mntPersonInternalRate") = mdecPersonInternalRate
                ' The stored modified date always comes from the server clock, whatever
                ' PersonModifiedDate holds.
                datRow("mntPersonModifiedDate") = modVelvidexUserMaintenance.ServerDateTime
                datRow("mntPersonModifiedBy") = mintPersonModifiedBy

                datRow = Nothing

                If mbAccessDatabase Then
                    ' The RowUpdated handler is attached only for inserts; after Update the new
                    ' key is read from the added row's mntPersonId, so it must be on that row by
                    ' then.
                    If bNewItem Then AddHandler adpTempAccess.RowUpdated, AddressOf OnRowUpdatedOleDBMainKey

                    adpTempAccess.Update(datTempSet)
                    cnOleDB.Close()
                    adpTempAccess.Dispose()
                    adpTempAccess = Nothing
                Else
                    If bNewItem Then AddHandler adpTempSQL.RowUpdated, AddressOf OnRowUpdatedSQLMainKey

                    adpTempSQL.Update(datTempSet)
                    cnSQL.Close()
                    adpTempSQL.Dispose()
                    adpTempSQL = Nothing
                End If

                If bNewItem Then
                    mintPersonId = datTempSet.Tables(0).Rows(0).Item("mntPersonId")
                    ' intRefNumber is ByVal, so reassigning it only changes the id sent to the
                    ' audit trail, not the caller's variable.
                    intRefNumber = mintPersonId
                End If

                bReturn = True

            End If
        End If

        datTempSet.Dispose()
        datTempSet = Nothing

        ' Audit type "A" marks a creation and "U" an update; the entry is written only when
        ' bReturn is True, so a missing row or an error leaves no audit record.
        strDescription = IIf(bNewItem, "New Person item created", "Person item details updaded")
        strAuditType = IIf(bNewItem, "A", "U")

        If bReturn Then Call modVelvidexUserMaintenance.UpdateAuditTrail("MNT", intRefNumber, 0, 0, "mntPersonnel", strAuditType, strDescription, mintPersonModifiedBy)

        Return bReturn
        Exit Function

' Errors return False without an audit entry, including an error raised after the adapter's Update
' has already saved the row.
UpdateErr:
        Update = False
        Call modVelvidexUserMaintenance.ExceptionHandler()
    End Function

End Class
