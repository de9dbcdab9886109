' Programmes and projects added (identity read back), retrieved and updated, and the
' refusal of a programme save over another user's later change.
Public Class ProgrammeProjectTests
    Inherits StandInTest

    ''' <summary>
    ''' Every programme made here belongs to organisation 7 and has its name as its code with "C-"
    ''' in front, for example "C-Digital".
    ''' </summary>
    Private Function AddProgramme(ByVal strName As String) As Programme
        Dim objProgramme As New Programme(False, Conn) With {.ProgrammeName = strName, .ProgrammeCode = "C-" & strName,
                                                             .ProgParentOrgID = 7, .ProgModifiedBy = 1}
        Assert.True(objProgramme.Add())
        Return objProgramme
    End Function

    <Fact>
    Public Sub ProgrammeAddRetrieveUpdate()
        ' Organisation 7 is inserted so that Retrieve can return its name in ProgParentOrgName.
        Db.Scalar("INSERT INTO orgOrganisation (orgOrganisationId, orgOrganisationName) VALUES (7, 'Head Office')")
        Dim intFirst As Integer = AddProgramme("Estates").ProgrammeId
        Dim intSecond As Integer = AddProgramme("Digital").ProgrammeId
        Assert.Equal(CInt(Db.Scalar("SELECT prgProgrammeId FROM prgProgramme WHERE prgProgrammeName = 'Estates'")), intFirst)
        Assert.Equal(CInt(Db.Scalar("SELECT prgProgrammeId FROM prgProgramme WHERE prgProgrammeName = 'Digital'")), intSecond)
        ' Each Add leaves its own row's identity in ProgrammeId, and the two ids differ.
        Assert.NotEqual(intFirst, intSecond)

        Dim objProgramme As New Programme(False, Conn)
        Assert.True(objProgramme.Retrieve(intSecond))
        Assert.Equal("C-Digital", objProgramme.ProgrammeCode)
        Assert.Equal("Head Office", objProgramme.ProgParentOrgName)

        objProgramme.ProgrammeName = "Digital Services"
        ' Setting ProgEssential to True is expected to store 1 in prgProgEssential.
        objProgramme.ProgEssential = True
        Assert.True(objProgramme.Update(intSecond))
        Assert.Equal("Digital Services", Db.Scalar("SELECT prgProgrammeName FROM prgProgramme WHERE prgProgrammeId = " & intSecond))
        Assert.Equal(1, Count("prgProgramme WHERE prgProgEssential = 1"))
        ' The update touches only the programme it was given; the first programme keeps its name.
        Assert.Equal("Estates", Db.Scalar("SELECT prgProgrammeName FROM prgProgramme WHERE prgProgrammeId = " & intFirst))
        ' Each Add writes one PRG 'A' audit row, and the single update writes one 'U' row for the
        ' second programme only.
        Assert.Equal(2, Count("mntAuditTrail WHERE mntAuditItemType = 'PRG' AND mntAuditAction = 'A'"))
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditItemType = 'PRG' AND mntAuditAction = 'U' AND mntAuditItemID = " & intSecond))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub ProgrammeUpdateRefusedAfterAnotherUsersSave()
        Dim intId As Integer = AddProgramme("Estates").ProgrammeId
        Dim objMine As New Programme(False, Conn)
        Dim objTheirs As New Programme(False, Conn)
        Assert.True(objMine.Retrieve(intId))
        ' The two reads here are only 50 ms apart. The later reader's save still causes the
        ' earlier reader's save to be refused.
        Threading.Thread.Sleep(50)
        Assert.True(objTheirs.Retrieve(intId))
        objTheirs.ProgrammeName = "Theirs"
        Assert.True(objTheirs.Update(intId))
        AssertNoMessages()

        objMine.ProgrammeName = "Mine"
        Assert.False(objMine.Update(intId))
        Assert.Equal("Theirs", Db.Scalar("SELECT prgProgrammeName FROM prgProgramme WHERE prgProgrammeId = " & intId))
        Assert.Contains("modified by another user", Assert.Single(Dialogs.Messages))
    End Sub

    <Fact>
    Public Sub SavedAgainAfterAddWithoutRetrieve()
        Dim objProgramme As Programme = AddProgramme("Estates")
        objProgramme.ProgrammeName = "Estates North"
        ' Update on the object returned by Add succeeds with no Retrieve in between.
        Assert.True(objProgramme.Update(objProgramme.ProgrammeId))
        Assert.Equal("Estates North", Db.Scalar("SELECT prgProgrammeName FROM prgProgramme"))

        ' This project has no parent programme and no code, and it can still be added and then
        ' updated.
        Dim objProject As New Project(False, Conn) With {.ProjectName = "New Roof", .ProjectModifiedBy = 1}
        Assert.True(objProject.Add())
        objProject.ProjectName = "New Roof Phase 2"
        Assert.True(objProject.Update(objProject.ProjectId))
        Assert.Equal("New Roof Phase 2", Db.Scalar("SELECT prjProjectName FROM prjProject"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub ProjectAddUnderProgrammeRetrieveUpdate()
        Dim intProgrammeId As Integer = AddProgramme("Estates").ProgrammeId
        Dim objNew As New Project(False, Conn) With {.ProjectName = "New Roof", .ProjectCode = "NR1",
                                                      .ProjectParentProgID = intProgrammeId, .ProjectModifiedBy = 1}
        Assert.True(objNew.Add())
        ' After Add, ProjectId matches the identity of the stored row.
        Assert.Equal(CInt(Db.Scalar("SELECT prjProjectId FROM prjProject WHERE prjProjectName = 'New Roof'")), objNew.ProjectId)

        Dim objProject As New Project(False, Conn)
        Assert.True(objProject.Retrieve(objNew.ProjectId))
        Assert.Equal("NR1", objProject.ProjectCode)
        Assert.Equal(intProgrammeId, objProject.ProjectParentProgID)
        ' Retrieve fills the parent programme's name from that programme's row.
        Assert.Equal("Estates", objProject.ProjectParentProgName)

        objProject.ProjectName = "New Roof Phase 2"
        ' Status 3 is passed through and stored unchanged.
        objProject.ProjectStatus = 3
        Assert.True(objProject.Update(objNew.ProjectId))
        Assert.Equal("New Roof Phase 2", Db.Scalar("SELECT prjProjectName FROM prjProject WHERE prjProjectId = " & objNew.ProjectId))
        Assert.Equal(3, Db.Scalar("SELECT prjProjectStatus FROM prjProject WHERE prjProjectId = " & objNew.ProjectId))
        ' The project update writes exactly one PRJ 'U' audit row.
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditItemType = 'PRJ' AND mntAuditAction = 'U'"))
        AssertNoMessages()
    End Sub

End Class
