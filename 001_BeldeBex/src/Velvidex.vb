Imports System.Data.SqlClient
Imports System.Data.OleDb

Friend Module Velvidex

    ''' <summary>
    ''' Members take default values in declaration order, so Delete is 0, Update is 1 and Add is 2;
    ''' reordering them changes any stored or compared numbers.
    ''' </summary>
    Public Enum UpdateAction
        Delete
        Update
        Add
    End Enum

	''' <summary>
	''' Being a structure, a User is copied on assignment, so changing a copy leaves VelvidexUser
	''' unchanged.
	''' </summary>
	Friend Structure User
        Dim UserName As String
        Dim UserID As String
        Dim UserPassword As String
		Dim UserLevel As Integer 
		Dim UserAccess As Integer 
		Dim UserOrganisations As String 
		Dim UserProgrammes As String 
		Dim UserProjects As String 
	End Structure

    ''' <summary>
    ''' These module-level fields are shared by all code in the project and hold the current
    ''' session, connection and licence state.
    ''' </summary>
    Public VelvidexUser As User
    Public mstrCurrentMessage As String
    Public mbReadOnly As Boolean = False
    Public mstrCurrentPassword As String = ""
    Public mstrCurrentUserName As String = ""
    Public mstrCurrentUserId As String = ""
    Public mstrMessageCaption As String = "WelleRio User Maintenance"
    Public mbXMLData As Boolean = False
    Public mstrDatabasePath As String = ""
    Public mstrConn As String = ""
    Public mstrApplicationPath As String = ""
    Public mstrDatabasePassword As String = ""
    Public mstrDatabaseProvider As String = ""
    Public mbAccessDatabase As Boolean
    Public cnOleDB As OleDbConnection
    Public cnSQL As SqlConnection
    Public sysNull As System.DBNull

    ''' <summary>
    ''' Licence state starts with checking on, no failure recorded and both user counts at zero.
    ''' </summary>
    Public mbLicenceCheckOn As Boolean = True
    Public mbLicenceFailure As Boolean = False
    Public mintLicenceUsers As Integer = 0
    Public mintCurrentUsers As Integer = 0
    Public mbSubProgProjects As Boolean
    Public mstrLicenceKey As String
    Public mstrLicenceCompany As String
     
End Module
