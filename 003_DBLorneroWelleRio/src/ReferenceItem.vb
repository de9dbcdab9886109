' Adds or updates one named lookup row in a table whose name is passed in, through either Access
' (OleDb) or SQL Server, and records an audit entry for it. The table name selects both the name
' column, which shares the table's name, and the id column, formed by appending "Id". mntPersonnel
' uses its own column names. For a new row, Update reads the generated id back into ReferenceId.
' The constructor sets the database type and connection string the data calls use.
Option Explicit On 

Imports System.Data.SqlClient

Public Class ReferenceItem

#Region "Private Objects"
    Dim dsReference As System.Data.DataSet
#End Region

#Region "Property Variables"

    ' private class variables - properties
    Private mintReferenceId As Integer
    Private mstrReferenceName As String
    Private mstrReferenceCode As String
    ''' <summary>
    ''' Written to mntItemDisabled by Update for every table except mntPersonnel.
    ''' </summary>
    Private mbReferenceDisabled As Boolean
    Private mdatReferenceModifiedDate As Date
    Private mintReferenceModifiedBy As Integer

#End Region
#Region "Property Procedures"

    Public Property ReferenceId() As Integer
        Get
            ReferenceId = mintReferenceId
        End Get
        Set(ByVal Value As Integer)
            mintReferenceId = Value
        End Set
    End Property

    Public Property ReferenceName() As String
        Get
            ReferenceName = mstrReferenceName
        End Get
        Set(ByVal Value As String)
            mstrReferenceName = Value
        End Set
    End Property

    Public Property ReferenceCode() As String
        Get
            ReferenceCode = mstrReferenceCode
        End Get
        Set(ByVal Value As String)
            mstrReferenceCode = Value
        End Set
    End Property

    Public Property ReferenceDisabled() As Boolean
        Get
            ReferenceDisabled = mbReferenceDisabled
        End Get
        Set(ByVal Value As Boolean)
            mbReferenceDisabled = Value
        End Set
    End Property

    Public Property ReferenceModifiedDate() As Date
        Get
            ReferenceModifiedDate = mdatReferenceModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatReferenceModifiedDate = Value
        End Set
    End Property
    Public Property ReferenceModifiedBy() As Integer
        Get
            ReferenceModifiedBy = mintReferenceModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintReferenceModifiedBy = Value
        End Set
    End Property

#End Region

#Region "Class Initialise and Kill"
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        MyBase.New()

        'Database type sql server/access and connection string
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString

    End Sub

#End Region

#Region "Public Functions and Ops"

    Public Function Retrieve(ByVal intRefNumber As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean

        On Error GoTo ErrorTrap
        Dim strSQL As String
        Dim r As DataRow
        Dim dsRetrieve As New DataSet
        Dim bRetrieve As Boolean = False

        'should be overridden in classes

        strSQL = ""

        RetrieveDataSet(dsRetrieve, strSQL, "")

        'set properties if got a row back
        If dsRetrieve.Tables.Count > 0 Then
            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                r = dsRetrieve.Tables(0).Rows(0)

                r = Nothing
                bRetrieve = True

            End If
        End If

        dsRetrieve.Dispose()
        dsRetrieve = Nothing

        Return bRetrieve

ErrorTrap:
        bRetrieve = False
        ExceptionHandler()
        Exit Function
    End Function

    ''' <summary>
    ''' Returns False without touching the database when the id is 0 for an existing item, or when
    ''' the table name is empty or not a plain identifier. Returns True only when a row was found or
    ''' added and then written; an existing id with no row returns False and writes no audit entry.
    ''' </summary>
    Public Function Update(ByVal strTableName As String, ByVal intRefNumber As Integer, ByVal intUserID As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean
        'function used to update/add item to database

        On Error GoTo ErrorTrap
        Dim strSQL As String
        Dim strIdentityField As String

        ' Adapters for access and sql server
        Dim daOleDB As OleDb.OleDbDataAdapter
        Dim daSQL As SqlClient.SqlDataAdapter

        ' Command builders for access and sql server
        Dim cbOleDB As OleDb.OleDbCommandBuilder
        Dim cbSQL As SqlClient.SqlCommandBuilder

        Dim dsUpdate As New DataSet

        Dim r As DataRow
        Dim bResult As Boolean = False

        Dim strWhatChanged As String
        Dim strType As String

        If intRefNumber = 0 And bNewItem = False Then
            Exit Function
        End If

        If strTableName = "" Then
            Exit Function
        End If

        'table name is used as an identifier in the SQL, so only plain names are allowed
        If strTableName Like "*[!A-Za-z0-9_]*" Then
            ' For example "mntPersonnel" passes, while "mnt Personnel" or "mntPersonnel;" contains
            ' a character outside the allowed class and exits with False.
            Exit Function
        End If

        ' The id column is the table name plus "Id"; for example "mntPersonnel" would give
        ' "mntPersonnelId", so that table is given mntPersonId instead.
        strIdentityField = strTableName & "Id"

        If strTableName = "mntPersonnel" Then
            strIdentityField = "mntPersonId"
        End If


        If bNewItem Then
            ' WHERE 1=0 returns no rows but gives the empty table schema that the new row is built
            ' on.
            strSQL = "SELECT * FROM " & strTableName & " WHERE 1=0"
        Else
            strSQL = "SELECT * FROM " & strTableName & " WHERE " & strIdentityField & " = " & intRefNumber.ToString
        End If

        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            daOleDB = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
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
                r = dsUpdate.Tables(0).NewRow()
                dsUpdate.Tables(0).Rows.Add(r)
            End If
            If dsUpdate.Tables(0).Rows.Count > 0 Then
                r = dsUpdate.Tables(0).Rows(0)

                ' For mntPersonnel the name is written to both name columns and the disabled flag
                ' is not written; other tables take the name in a column named after the table and
                ' the flag in mntItemDisabled.
                If strTableName = "mntPersonnel" Then
                    r("mntPersonSurname") = mstrReferenceName
                    r("mntPersonForenames") = mstrReferenceName

                Else
                    r(strTableName) = mstrReferenceName
                    r("mntItemDisabled") = mbReferenceDisabled

                End If

                r = Nothing

                'finally update the recordset

                If mbAccessDatabase Then
                    If bNewItem Then
                        ' Attached only for inserts; the id read back below depends on this
                        ' handler.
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
                    ' The identity column chosen above is read back, so for mntPersonnel this is
                    ' mntPersonId.
                    mintReferenceId = CInt(dsUpdate.Tables(0).Rows(0)(strIdentityField))
                    intRefNumber = mintReferenceId
                End If

                bResult = True

            End If
        End If

        dsUpdate.Dispose()
        dsUpdate = Nothing

        ' The audit entry is written only when a row was saved, stamped with the local clock
        ' rather than server time.
        strWhatChanged = IIf(bNewItem, "New Reference item created", "Reference item details updaded")
        strType = IIf(bNewItem, "A", "U")

        If bResult Then UpdateAuditTrail("MNT", intRefNumber, 0, 0, strTableName, strType, strWhatChanged, System.DateTime.Now, intUserID)

        Update = bResult

        Exit Function

' Errors return False and go to ExceptionHandler, and no audit entry is written.
ErrorTrap:
        Update = False
        ExceptionHandler()
        Exit Function

    End Function

#End Region

End Class
