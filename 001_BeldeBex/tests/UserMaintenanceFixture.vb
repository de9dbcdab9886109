' Starts the SQL Server stand-in with test users, persons and an organisation structure, then sets the
' globals that start-up sets behind the licence check, as Sub Main leaves them.

Public MustInherit Class UserMaintenanceFixture
    Implements IDisposable

    ''' <summary>
    ''' Every test gets a fresh database and dialog driver. Both are released in Dispose.
    ''' </summary>
    Protected ReadOnly Database As New SqlStandIn()
    Protected ReadOnly Dialogs As New DialogDriver()

    Protected Sub New()
        ' Seeds three persons; a row already present pushes their ids to 2–4. Users 2 and 3 share
        ' ids with the first two persons. User 3 has access 2, level 1 and is disabled. Branch
        ' sits under Head Office, where parent 0 marks the top. The programme hangs under org 2.
        ' The last two rows are a project and an initiative, the initiative being the one with
        ' prjProjectInitiative = 1, both under programme 1.
        For Each strSQL As String In {
            "INSERT INTO mntPersonnel (mntPersonSurname, mntPersonForenames, mntPersonEmail, mntPersonDepartment, mntPersonInternalRate) VALUES ('Smith', 'John', 'john@example.org', 'Finance', 12.5)",
            "INSERT INTO mntPersonnel (mntPersonSurname, mntPersonForenames, mntPersonEmail) VALUES ('Brown', 'Alice', 'alice@example.org')",
            "INSERT INTO mntPersonnel (mntPersonSurname, mntPersonForenames, mntPersonEmail) VALUES ('Young', 'Zoe', 'zoe@example.org')",
            "INSERT INTO mntUser (mntUserId, mntUserName, mntUserPassword, mntUserAccess, mntUserLevel, mntUserDisabled) VALUES (2, 'jsmith', 'secret1', 1, 0, 0)",
            "INSERT INTO mntUser (mntUserId, mntUserName, mntUserPassword, mntUserAccess, mntUserLevel, mntUserDisabled) VALUES (3, 'abrown', 'secret2', 2, 1, 1)",
            "INSERT INTO orgOrganisation (orgOrganisationId, orgOrganisationName, orgOrganisationCode, orgParentOrgId, orgDisabled) VALUES (1, 'Head Office', 'HO', 0, 0)",
            "INSERT INTO orgOrganisation (orgOrganisationId, orgOrganisationName, orgOrganisationCode, orgParentOrgId, orgDisabled) VALUES (2, 'Branch', 'BR', 1, 0)",
            "INSERT INTO prgProgramme (prgProgrammeName, prgProgrammeCode, prgProgParentOrgId, prgProgParentProgId, prgProgSubProgramme, prgProgDisabled) VALUES ('Programme A', 'PA', 2, 0, 0, 0)",
            "INSERT INTO prjProject (prjProjectName, prjProjectCode, prjProjectParentProgId, prjProjectParentOrgId, prjProjectParentProjectId, prjProjectSubProject, prjProjectDisabled, prjProjectInitiative) VALUES ('Project X', 'PX', 1, 2, 0, 0, 0, 0)",
            "INSERT INTO prjProject (prjProjectName, prjProjectCode, prjProjectParentProgId, prjProjectParentOrgId, prjProjectParentProjectId, prjProjectSubProject, prjProjectDisabled, prjProjectInitiative) VALUES ('Initiative Y', 'IY', 1, 2, 0, 0, 0, 1)"}
            Database.Scalar(strSQL)
        Next
        ' The forms read the connection and database kind from these globals, so they must point
        ' at the seeded database before any form is built.
        Velvidex.mstrConn = Database.ConnectionString
        Velvidex.mbAccessDatabase = False
        ' The current user is 1 in both places. Audit and modified-by checks in the tests expect
        ' that id.
        Velvidex.mstrCurrentUserId = "1"
        Velvidex.VelvidexUser.UserID = "1"
        ' A licence for 10 users keeps the quota out of the way unless a test lowers it.
        Velvidex.mintLicenceUsers = 10
    End Sub

    ' Calls one of the program's private members, as its own code does.
    Protected Shared Function CallPrivate(ByVal objTarget As Object, ByVal strName As String, ParamArray objArgs() As Object) As Object
        ' A Type argument selects that type's static members and invokes with no target. Any other
        ' object is searched by its runtime type, which also finds protected members it inherits,
        ' such as OnClick of a check box.
        Dim objType As Type = If(TypeOf objTarget Is Type, CType(objTarget, Type), objTarget.GetType())
        Return objType.GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).Invoke(If(TypeOf objTarget Is Type, Nothing, objTarget), objArgs)
    End Function

    ''' <summary>
    ''' The module is looked up by its full name so its private Shared functions can be reached
    ''' through CallPrivate.
    ''' </summary>
    Protected Shared ReadOnly MainModule As Type = GetType(frmVelvidexUserMaintenance).Assembly.GetType("BeldeBex.modVelvidexUserMaintenance")

    ' The process's command line, as start-up reads it through Command() (Mono's embedding API).
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    ''' <summary>
    ''' The current program path is kept as the first element, as argv expects. The given switches
    ''' follow it, so Command() returns only those switches.
    ''' </summary>
    Protected Shared Sub SetCommandLine(ParamArray strArgs() As String)
        Dim strAll As New List(Of String)({Environment.GetCommandLineArgs()(0)})
        strAll.AddRange(strArgs)
        mono_runtime_set_main_args(strAll.Count, strAll.ToArray())
    End Sub

    ''' <summary>
    ''' Works both for COUNT(*) queries and for queries that select a single id or flag.
    ''' </summary>
    Protected Function Rows(ByVal strSQL As String) As Integer
        Return CInt(Database.Scalar(strSQL))
    End Function

    ''' <summary>
    ''' Overridable so a derived class can release its own resources first and then call this.
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        Database.Dispose()
    End Sub

End Class
