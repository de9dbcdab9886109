' Uses the data layer the way a caller does: a programme and a project under it, then a meeting
' sequence with minutes, actions and a document, each read back and printed.
' Run: DBLorneroWelleRio.Example.exe "Data Source=127.0.0.1,14331;Initial Catalog=welleRio;User ID=welleRio;Password=welleRio"
' The library reports errors in message boxes; under Mono these need an X display (xvfb-run).
Module Program

    ''' <summary>
    ''' Main takes exactly one argument, the connection string. It returns 0 when every step
    ''' succeeds, 2 on wrong usage and 1 from Fail. Each step needs keys produced by the steps
    ''' before it, so the first failure ends the run.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        ' Any count other than one, including none, prints the usage line and exits before
        ' anything touches the database.
        If args.Length <> 1 Then
            Console.WriteLine("Usage: DBLorneroWelleRio.Example.exe ""<SQL Server connection string>""")
            Return 2
        End If
        Dim strConn As String = args(0)
        ' The value 1 goes into every ModifiedBy field below, so each added or changed row carries
        ' the same user.
        Const intUser As Integer = 1

        ' Constructing any class with (AccessDatabase, ConnectionString) sets up the whole library.
        Dim objProgramme As New Programme(False, strConn) With {.ProgrammeName = "Estates", .ProgrammeCode = "EST", .ProgModifiedBy = intUser}
        ' Add must succeed before the project is built, because the project's parent key is read
        ' from objProgramme.ProgrammeId. The tests show that Add fills this in with the new row's
        ' identity.
        If Not objProgramme.Add() Then Return Fail("Programme.Add")
        Dim objProject As New Project(False, strConn) With {.ProjectName = "New Roof", .ProjectCode = "EST-01",
                                                            .ProjectParentProgID = objProgramme.ProgrammeId, .ProjectModifiedBy = intUser}
        ' The project is saved under the programme just added, so the parent name printed later
        ' comes from that programme's row.
        If Not objProject.Add() Then Return Fail("Project.Add")

        ' A fresh instance does the read-back, so what is printed comes from the stored rows and
        ' not from the objects that were added.
        Dim objProgrammeRead As New Programme(False, strConn)
        If Not objProgrammeRead.Retrieve(objProgramme.ProgrammeId) Then Return Fail("Programme.Retrieve")
        Console.WriteLine("Programme {0}: {1} ({2})", objProgrammeRead.ProgrammeId, objProgrammeRead.ProgrammeName, objProgrammeRead.ProgrammeCode)
        Dim objProjectRead As New Project(False, strConn)
        ' Retrieve also fills ProjectParentProgName, which was never set on objProject, so the
        ' printed parent name shows the programme lookup worked.
        If Not objProjectRead.Retrieve(objProject.ProjectId) Then Return Fail("Project.Retrieve")
        Console.WriteLine("Project {0}: {1} ({2}) under programme {3} {4}", objProjectRead.ProjectId, objProjectRead.ProjectName,
                          objProjectRead.ProjectCode, objProjectRead.ProjectParentProgID, objProjectRead.ProjectParentProgName)

        ' A new sequence first, so that its children are saved under the new key.
        Dim objSequence As New MeetingSequence(False, strConn) With {.MeetingTitle = "Roof project board", .MeetingDefaultVenue = "Room 4",
                                                                      .MeetingSequenceModifiedBy = intUser}
        ' Update(0, True) inserts the sequence and sets MeetingSequenceId. The children below copy
        ' that key, so they can only be built after this call succeeds.
        If Not objSequence.Update(0, True) Then Return Fail("MeetingSequence.Update")
        Dim intSeq As Integer = objSequence.MeetingSequenceId
        ' This makes two minutes with ids 1 and 2 and codes RB1 and RB2. Their day of the month is
        ' intMeeting * 7, giving 7 and 14.
        For intMeeting As Integer = 1 To 2
            ' Each item is keyed in its collection by its id as text, the same key the tests use
            ' to fetch items, as in Minutes("1").
            objSequence.Minutes.Add(New Minute With {.MeetingSequenceId = intSeq, .MeetingId = intMeeting, .MeetingCode = "RB" & intMeeting,
                                                     .MeetingDate = New Date(2024, 3, intMeeting * 7), .MeetingNotes = "Meeting " & intMeeting,
                                                     .MeetingModifiedBy = intUser, .MeetingAdded = True}, CStr(intMeeting))
        Next
        ' RB/10 gets id 1 and RB/2 gets id 2, so they are added in the reverse of the order
        ' ActionComparer gives them on read-back.
        objSequence.Actions.Add(New MinutesAction With {.MeetingSequenceId = intSeq, .MeetingId = 2, .ActionId = 1, .ActionCode = "RB/10",
                                                        .ActionDetails = "Order slates", .ActionStatus = "Open",
                                                        .ActionModifiedBy = intUser, .ActionAdded = True}, "1")
        objSequence.Actions.Add(New MinutesAction With {.MeetingSequenceId = intSeq, .MeetingId = 1, .ActionId = 2, .ActionCode = "RB/2",
                                                        .ActionDetails = "Book scaffold", .ActionStatus = "Open",
                                                        .ActionModifiedBy = intUser, .ActionAdded = True}, "2")
        ' The document is attached to meeting 1 of the new sequence and flagged as added, like the
        ' minutes and actions.
        objSequence.Documents.Add(New Document With {.MeetingSequenceId = intSeq, .MeetingId = 1, .DocumentId = 1, .DocumentName = "Survey report",
                                                     .DocumentVersion = "1.0", .DocumentModifiedBy = intUser, .DocumentAdded = True}, "1")
        ' Each child collection is saved by its own call, and a false from any of them stops the
        ' run with exit code 1.
        If Not objSequence.MinutesUpdate() Then Return Fail("MeetingSequence.MinutesUpdate")
        If Not objSequence.ActionsUpdate() Then Return Fail("MeetingSequence.ActionsUpdate")
        If Not objSequence.DocumentsUpdate() Then Return Fail("MeetingSequence.DocumentsUpdate")

        ' Retrieve with True on a new instance also loads the minutes, actions and documents that
        ' the loops below print.
        Dim objRead As New MeetingSequence(False, strConn)
        If Not objRead.Retrieve(intSeq, True) Then Return Fail("MeetingSequence.Retrieve")
        Console.WriteLine("Meeting sequence {0}: {1} at {2}", objRead.MeetingSequenceId, objRead.MeetingTitle, objRead.MeetingDefaultVenue)
        ' The tests sort minute codes before comparing them, so no particular print order of RB1
        ' and RB2 is relied on.
        For Each objMinute As Minute In objRead.Minutes
            Console.WriteLine("  Minutes {0} {1:yyyy-MM-dd}: {2}", objMinute.MeetingCode, objMinute.MeetingDate, objMinute.MeetingNotes)
        Next
        ' Actions come back in ActionComparer order: RB/2 before RB/10.
        For Each objAction As MinutesAction In objRead.Actions
            Console.WriteLine("  Action {0} [{1}]: {2}", objAction.ActionCode, objAction.ActionStatus, objAction.ActionDetails)
        Next
        For Each objDocument As Document In objRead.Documents
            Console.WriteLine("  Document {0} v{1}", objDocument.DocumentName, objDocument.DocumentVersion)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Fail names the step that failed and returns 1, so every caller can return its result
    ''' straight from Main.
    ''' </summary>
    Private Function Fail(ByVal strStep As String) As Integer
        Console.WriteLine(strStep & " failed.")
        Return 1
    End Function

End Module
