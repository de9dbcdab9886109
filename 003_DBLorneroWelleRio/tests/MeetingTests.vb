' A meeting sequence with its minutes, actions and documents, saved through
' MeetingSequence and its child classes, read back, edited, and refused over a later save.
Public Class MeetingTests
    Inherits StandInTest

    ''' <summary>
    ''' NewMinute returns an unsaved minute flagged MeetingAdded, so the next MinutesUpdate inserts
    ''' it; only the sequence, id and code vary.
    ''' </summary>
    Private Shared Function NewMinute(ByVal intSeq As Integer, ByVal intId As Integer, ByVal strCode As String) As Minute
        Return New Minute With {.MeetingSequenceId = intSeq, .MeetingId = intId, .MeetingCode = strCode,
                                .MeetingNotes = "Notes " & strCode, .MeetingDate = #3/1/2024#, .MeetingModifiedBy = 1, .MeetingAdded = True}
    End Function

    ''' <summary>
    ''' Every action built here belongs to meeting 1; only its id and code change.
    ''' </summary>
    Private Shared Function NewAction(ByVal intSeq As Integer, ByVal intId As Integer, ByVal strCode As String) As MinutesAction
        Return New MinutesAction With {.MeetingSequenceId = intSeq, .MeetingId = 1, .ActionId = intId, .ActionCode = strCode,
                                       .ActionDetails = "Do " & strCode, .ActionStatus = "Open", .ActionModifiedBy = 1, .ActionAdded = True}
    End Function

    ''' <summary>
    ''' Documents also go under meeting 1, at version "1", so a test can change the version and see
    ''' it stored.
    ''' </summary>
    Private Shared Function NewDocument(ByVal intSeq As Integer, ByVal intId As Integer, ByVal strName As String) As Document
        Return New Document With {.MeetingSequenceId = intSeq, .MeetingId = 1, .DocumentId = intId, .DocumentName = strName,
                                  .DocumentVersion = "1", .DocumentModifiedBy = 1, .DocumentAdded = True}
    End Function

    ' The attendee table a caller hands to Minutes.UpdateAttendeeData.
    Private Shared Function NewAttendeeTable() As DataTable
        ' The tests add rows in this column order: attendee id, then the attended, apology, absent
        ' and copy flags as 0 or 1.
        Dim dtAttendees As New DataTable
        For Each strColumn As String In {"mtgAttendeeId", "mtgAttendeeAttended", "mtgAttendeeApologyReceived", "mtgAttendeeAbsent", "mtgAttendeeCopy"}
            dtAttendees.Columns.Add(strColumn, GetType(Integer))
        Next
        Return dtAttendees
    End Function

    ' The progress-update table a caller hands to MinutesActions.UpdateActionUpdateData.
    Private Shared Function NewActionUpdateTable() As DataTable
        ' Rows are added as update id, date and details, and a date may later be set to DBNull.
        Dim dtUpdates As New DataTable
        dtUpdates.Columns.Add("mtgActionUpdateId", GetType(Integer))
        dtUpdates.Columns.Add("mtgActionUpdateDate", GetType(Date))
        dtUpdates.Columns.Add("mtgActionUpdateDetails", GetType(String))
        Return dtUpdates
    End Function

    ' Adds a sequence with two minutes, three actions and a document through MeetingSequence.
    Private Function AddSequence() As Integer
        ' Update(0, True) inserts the sequence and sets MeetingSequenceId, which the child items
        ' then copy.
        Dim objSeq As New MeetingSequence(False, Conn) With {.MeetingTitle = "Board", .MeetingLevelId = 2, .MeetingSequenceModifiedBy = 1}
        Assert.True(objSeq.Update(0, True))
        Dim intSeq As Integer = objSeq.MeetingSequenceId
        objSeq.Minutes.Add(NewMinute(intSeq, 1, "M1"), "1")
        objSeq.Minutes.Add(NewMinute(intSeq, 2, "M2"), "2")
        ' The codes A/10, A/2 and A/1 get ids 1, 2 and 3, so id order is the reverse of comparer
        ' order. The read-back order therefore proves that sorting took place.
        For Each objAction As MinutesAction In {NewAction(intSeq, 1, "A/10"), NewAction(intSeq, 2, "A/2"), NewAction(intSeq, 3, "A/1")}
            objSeq.Actions.Add(objAction, CStr(objAction.ActionId))
        Next
        objSeq.Documents.Add(NewDocument(intSeq, 1, "Agenda"), "1")
        ' All three saves must succeed for every test that starts from this sequence.
        Assert.True(objSeq.MinutesUpdate())
        Assert.True(objSeq.ActionsUpdate())
        Assert.True(objSeq.DocumentsUpdate())
        Return intSeq
    End Function

    <Fact>
    Public Sub SequenceSavedAndRetrievedWithChildren()
        Dim intSeq As Integer = AddSequence()
        ' The id that Update set matches the identity the database gave the 'Board' row.
        Assert.Equal(CInt(Db.Scalar("SELECT mtgMeetingSequenceId FROM mtgMeetingSequence WHERE mtgMeetingTitle = 'Board'")), intSeq)

        Dim objSeq As New MeetingSequence(False, Conn)
        Assert.True(objSeq.Retrieve(intSeq, True))
        Assert.Equal("Board", objSeq.MeetingTitle)
        ' Minute order is not relied on, so the codes are sorted first; actions are compared in
        ' the order returned, which must be A/1 A/2 A/10.
        Assert.Equal("M1 M2", String.Join(" ", objSeq.Minutes.Cast(Of Minute).Select(Function(m) m.MeetingCode).OrderBy(Function(c) c)))
        Assert.Equal("A/1 A/2 A/10", String.Join(" ", objSeq.Actions.Cast(Of MinutesAction).Select(Function(a) a.ActionCode)))
        Assert.Equal("Agenda", Assert.Single(objSeq.Documents.Cast(Of Document)).DocumentName)
        ' Nothing changed in the children: no audit entry.
        Assert.True(objSeq.MinutesUpdate() And objSeq.ActionsUpdate() And objSeq.DocumentsUpdate())

        objSeq.MeetingTitle = "Main Board"
        ' Update without True changes the existing row. The test expects the row count to stay at
        ' 1 and the title change to write the only 'U' audit entry.
        Assert.True(objSeq.Update(intSeq))
        Assert.Equal("Main Board", Db.Scalar("SELECT mtgMeetingTitle FROM mtgMeetingSequence WHERE mtgMeetingSequenceId = " & intSeq))
        Assert.Equal(1, Count("mtgMeetingSequence"))
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditAction = 'U'"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub EditOneItemAndAddAnotherInOneSave()
        Dim intSeq As Integer = AddSequence()
        Dim objSeq As New MeetingSequence(False, Conn)
        Assert.True(objSeq.Retrieve(intSeq, True))

        ' The edited item comes first, so the added one follows a row that has a stored modified date.
        With CType(objSeq.Minutes("1"), Minute)
            ' Each edit sets its Modified flag by hand next to the field change.
            .MeetingNotes = "Edited"
            .MeetingModified = True
        End With
        ' Key "3" is new, so this minute is inserted during the same save that updates minute 1.
        objSeq.Minutes.Add(NewMinute(intSeq, 3, "M3"), "3")
        With CType(objSeq.Actions("3"), MinutesAction)
            ' Key "3" is A/1, the action with id 3.
            .ActionStatus = "Closed"
            .ActionModified = True
        End With
        objSeq.Actions.Add(NewAction(intSeq, 4, "A/3"), "4")
        ' Key "1" is A/10. Deleting it and adding A/3 means the stored codes, in comparer order,
        ' become A/1 A/2 A/3.
        CType(objSeq.Actions("1"), MinutesAction).ActionDeleted = True
        With CType(objSeq.Documents("1"), Document)
            .DocumentVersion = "2"
            .DocumentModified = True
        End With
        objSeq.Documents.Add(NewDocument(intSeq, 2, "Minutes pack"), "2")

        Assert.True(objSeq.MinutesUpdate())
        Assert.True(objSeq.ActionsUpdate())
        Assert.True(objSeq.DocumentsUpdate())
        AssertNoMessages()

        Assert.Equal("Edited", Db.Scalar("SELECT mtgMeetingNotes FROM mtgMeetingMinutes WHERE mtgMeetingId = 1"))
        ' The count is the two original minutes plus M3.
        Assert.Equal(3, Count("mtgMeetingMinutes WHERE mtgMeetingSequenceId = " & intSeq))
        Assert.Equal("Closed", Db.Scalar("SELECT mtgActionStatus FROM mtgMeetingAction WHERE mtgActionId = 3"))
        ' A new MinutesActions reads the actions directly by sequence, without going through
        ' MeetingSequence, and still returns them in comparer order.
        Assert.Equal("A/1 A/2 A/3", String.Join(" ", New MinutesActions().RetrieveRelated(intSeq).Cast(Of MinutesAction).Select(Function(a) a.ActionCode)))
        Assert.Equal("2", Db.Scalar("SELECT mtgDocumentVersion FROM mtgMeetingDocument WHERE mtgDocumentId = 1"))
        Assert.Equal("Minutes pack", Db.Scalar("SELECT mtgDocumentName FROM mtgMeetingDocument WHERE mtgDocumentId = 2"))
    End Sub

    <Fact>
    Public Sub DeleteOneItemAndModifyTheNextInOneSave()
        Dim intSeq As Integer = AddSequence()
        Dim objAdd As New MeetingSequence(False, Conn)
        Assert.True(objAdd.Retrieve(intSeq, True))
        ' The second document is saved first so that the later save has a deleted row followed by
        ' a modified one.
        objAdd.Documents.Add(NewDocument(intSeq, 2, "Minutes pack"), "2")
        Assert.True(objAdd.DocumentsUpdate())
        Dim dtAttendees As DataTable = NewAttendeeTable()
        ' Attendee 21 attended, with the other flags at 0.
        dtAttendees.Rows.Add(21, 1, 0, 0, 0)
        ' The first argument selects the meeting. Saving the same table for meetings 1 and 2 gives
        ' each minute one attendee row.
        Assert.True(New Minutes().UpdateAttendeeData(1, 1, dtAttendees))
        Assert.True(New Minutes().UpdateAttendeeData(2, 1, dtAttendees))

        ' In each table the deleted row comes before the modified one.
        Dim objSeq As New MeetingSequence(False, Conn)
        Assert.True(objSeq.Retrieve(intSeq, True))
        CType(objSeq.Minutes("1"), Minute).MeetingDeleted = True
        With CType(objSeq.Minutes("2"), Minute)
            .MeetingNotes = "Edited"
            .MeetingModified = True
        End With
        CType(objSeq.Documents("1"), Document).DocumentDeleted = True
        With CType(objSeq.Documents("2"), Document)
            .DocumentVersion = "2"
            .DocumentModified = True
        End With
        Assert.True(objSeq.MinutesUpdate())
        Assert.True(objSeq.DocumentsUpdate())
        Assert.Equal("Edited", Db.Scalar("SELECT mtgMeetingNotes FROM mtgMeetingMinutes WHERE mtgMeetingId = 2"))
        ' Only minute 2 remains after the save.
        Assert.Equal(1, Count("mtgMeetingMinutes"))
        Assert.Equal("2", Db.Scalar("SELECT mtgDocumentVersion FROM mtgMeetingDocument WHERE mtgDocumentId = 2"))
        Assert.Equal(1, Count("mtgMeetingDocument"))
        ' The attendees of the deleted minute go; the one audit entry of each save names the
        ' modified item as updated.
        Assert.Equal(0, Count("mtgMeetingAttendee WHERE mtgMeetingId = 1"))
        Assert.Equal(1, Count("mtgMeetingAttendee WHERE mtgMeetingId = 2"))
        ' There are two rows, one written by the minutes save and one by the documents save, both
        ' for item 2.
        Assert.Equal(2, Count("mntAuditTrail WHERE mntAuditAction = 'U' AND mntAuditChildID = 2"))

        dtAttendees = NewAttendeeTable()
        For Each intAttendee As Integer In {11, 12, 13}
            dtAttendees.Rows.Add(intAttendee, 1, 0, 0, 0)
        Next
        ' This inserts attendees 11, 12 and 13 for meeting 2.
        Assert.True(New Minutes().UpdateAttendeeData(2, 1, dtAttendees))
        ' AcceptChanges marks the three rows as unchanged, so the copy flag edit below shows as a
        ' modification. RemoveAt takes rows out of the table entirely instead of marking them
        ' deleted.
        dtAttendees.AcceptChanges()
        ' Index 2 is removed first so that index 0 still points at attendee 11. After both
        ' removals, row 0 is attendee 12.
        dtAttendees.Rows.RemoveAt(2)
        dtAttendees.Rows.RemoveAt(0)
        dtAttendees.Rows(0)("mtgAttendeeCopy") = 1
        ' After this save the test expects attendee 12, with the copy flag set, to be the only row
        ' stored in the whole attendee table. The attendees removed with RemoveAt are gone, and so
        ' is attendee 21, which was never in this DataTable.
        Assert.True(New Minutes().UpdateAttendeeData(2, 1, dtAttendees))
        Assert.Equal(1, Count("mtgMeetingAttendee WHERE mtgAttendeeId = 12 AND mtgAttendeeCopy = 1"))
        Assert.Equal(1, Count("mtgMeetingAttendee"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub AttendeesAndActionUpdatesFollowTheirTables()
        Dim intSeq As Integer = AddSequence()

        Dim dtAttendees As DataTable = NewAttendeeTable()
        ' Attendee 5 attended, and attendee 6 sent apologies.
        dtAttendees.Rows.Add(5, 1, 0, 0, 0)
        dtAttendees.Rows.Add(6, 0, 1, 0, 0)
        Assert.True(New Minutes().UpdateAttendeeData(1, 1, dtAttendees))
        Assert.Equal(2, Count("mtgMeetingAttendee WHERE mtgMeetingId = 1"))

        ' Second save: attendee 6 is dropped from the table and attendee 5 is changed.
        dtAttendees.AcceptChanges()
        ' After the removal, row 0 is attendee 5, whose copy flag is then set.
        dtAttendees.Rows.RemoveAt(1)
        dtAttendees.Rows(0)("mtgAttendeeCopy") = 1
        Assert.True(New Minutes().UpdateAttendeeData(1, 1, dtAttendees))
        Assert.Equal(1, Count("mtgMeetingAttendee WHERE mtgMeetingId = 1 AND mtgAttendeeId = 5 AND mtgAttendeeAttended = 1 AND mtgAttendeeCopy = 1"))
        Assert.Equal(1, Count("mtgMeetingAttendee"))

        Dim dtUpdates As DataTable = NewActionUpdateTable()
        dtUpdates.Rows.Add(1, #3/2/2024#, "Quote requested")
        dtUpdates.Rows.Add(2, #3/9/2024#, "Quote received")
        ' The assertion filters on action 2 and this sequence, which are the first two arguments;
        ' 1 is passed third.
        Assert.True(New MinutesActions().UpdateActionUpdateData(2, intSeq, 1, dtUpdates))
        Assert.Equal(2, Count("mtgMeetingActionUpdate WHERE mtgActionId = 2 AND mtgMeetingSequenceId = " & intSeq))

        dtUpdates.AcceptChanges()
        ' With update 1 removed and update 2's details changed, one row should remain, holding the
        ' new text.
        dtUpdates.Rows.RemoveAt(0)
        dtUpdates.Rows(0)("mtgActionUpdateDetails") = "Quote accepted"
        Assert.True(New MinutesActions().UpdateActionUpdateData(2, intSeq, 1, dtUpdates))
        Assert.Equal("Quote accepted", Db.Scalar("SELECT mtgActionUpdateDetails FROM mtgMeetingActionUpdate WHERE mtgActionUpdateId = 2"))
        Assert.Equal(1, Count("mtgMeetingActionUpdate"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub SequenceSavedAgainWithoutRetrieveButNotWhenItsRowIsGone()
        Dim objSeq As New MeetingSequence(False, Conn) With {.MeetingTitle = "Board", .MeetingSequenceModifiedBy = 1}
        Assert.True(objSeq.Update(0, True))
        Dim intSeq As Integer = objSeq.MeetingSequenceId
        objSeq.MeetingTitle = "Main Board"
        ' A second Update on the same instance succeeds without a Retrieve in between.
        Assert.True(objSeq.Update(intSeq))
        Assert.Equal("Main Board", Db.Scalar("SELECT mtgMeetingTitle FROM mtgMeetingSequence WHERE mtgMeetingSequenceId = " & intSeq))
        AssertNoMessages()

        ' Once the row is deleted, Update returns false. The 'U' audit count stays at 1, from the
        ' earlier save, so the refused save writes no audit row.
        Db.Scalar("DELETE FROM mtgMeetingSequence")
        Assert.False(objSeq.Update(intSeq))
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditTable = 'mtgMeetingSequence' AND mntAuditAction = 'U'"))
    End Sub

    <Fact>
    Public Sub CallersDeletedRowsAndClearedDatesAreSaved()
        ' As in a caller's fresh process: the connection is set and no server time read yet.
        Dim objHandler As New DataHandler(False, Conn)
        Velvidex.datServerDateTime = Date.MinValue
        Dim dtAttendees As DataTable = NewAttendeeTable()
        dtAttendees.Rows.Add(5, 1, 0, 0, 0)
        dtAttendees.Rows.Add(6, 1, 0, 0, 0)
        Assert.True(New Minutes().UpdateAttendeeData(1, 1, dtAttendees))
        dtAttendees.AcceptChanges()
        ' Delete, unlike RemoveAt, keeps the row in the table in the deleted state; the save must
        ' still remove attendee 5 and keep attendee 6.
        dtAttendees.Rows(0).Delete()
        Assert.True(New Minutes().UpdateAttendeeData(1, 1, dtAttendees))
        Assert.Equal(6, CInt(Db.Scalar("SELECT mtgAttendeeId FROM mtgMeetingAttendee")))

        Velvidex.datServerDateTime = Date.MinValue
        Dim dtUpdates As DataTable = NewActionUpdateTable()
        dtUpdates.Rows.Add(1, #3/2/2024#, "Quote requested")
        dtUpdates.Rows.Add(2, #3/9/2024#, "Quote received")
        Assert.True(New MinutesActions().UpdateActionUpdateData(2, 1, 1, dtUpdates))
        dtUpdates.AcceptChanges()
        dtUpdates.Rows(0).Delete()
        ' A date cleared to DBNull has to be stored as NULL, as the count below checks.
        dtUpdates.Rows(1)("mtgActionUpdateDate") = DBNull.Value
        Assert.True(New MinutesActions().UpdateActionUpdateData(2, 1, 1, dtUpdates))
        Assert.Equal(1, Count("mtgMeetingActionUpdate WHERE mtgActionUpdateId = 2 AND mtgActionUpdateDate IS NULL"))
        Assert.Equal(1, Count("mtgMeetingActionUpdate"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub DocumentRowThatCannotBeReadIsReported()
        Dim objHandler As New DataHandler(False, Conn)
        ' Only the id, sequence and name are set on this row. Reading it back gives Nothing, and
        ' the failure appears as exactly one message box instead of an exception.
        Db.Scalar("INSERT INTO mtgMeetingDocument (mtgDocumentId, mtgMeetingSequenceId, mtgDocumentName) VALUES (1, 1, 'Agenda')")
        Assert.Null(New Documents().RetrieveRelated(1))
        Assert.Contains("An error has occurred", Assert.Single(Dialogs.Messages))
    End Sub

    <Fact>
    Public Sub SequenceUpdateRefusedAfterAnotherUsersSave()
        Dim objNew As New MeetingSequence(False, Conn) With {.MeetingTitle = "Board", .MeetingSequenceModifiedBy = 1}
        Assert.True(objNew.Update(0, True))
        Dim intSeq As Integer = objNew.MeetingSequenceId
        Dim objMine As New MeetingSequence(False, Conn)
        Dim objTheirs As New MeetingSequence(False, Conn)
        Assert.True(objMine.Retrieve(intSeq))
        Assert.True(objTheirs.Retrieve(intSeq))
        ' The check counts whole seconds between the read and the other user's save.
        Threading.Thread.Sleep(1100)
        objTheirs.MeetingTitle = "Theirs"
        ' Their save, made more than a second after both reads, succeeds.
        Assert.True(objTheirs.Update(intSeq))
        AssertNoMessages()

        objMine.MeetingTitle = "Mine"
        ' My copy was read before their save, so this Update is refused, the title stays "Theirs",
        ' and one message box names the conflict.
        Assert.False(objMine.Update(intSeq))
        Assert.Equal("Theirs", Db.Scalar("SELECT mtgMeetingTitle FROM mtgMeetingSequence WHERE mtgMeetingSequenceId = " & intSeq))
        Assert.Contains("modified by another user", Assert.Single(Dialogs.Messages))
    End Sub

End Class
