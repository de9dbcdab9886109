' Reads and writes the minutes of one meeting sequence and the attendees of a meeting, through
' OleDb on Access or SqlClient on SQL Server, as mbAccessDatabase selects. RetrieveRelated turns
' mtgMeetingMinutes rows into Minute objects stamped with the database clock. Update takes those
' objects back and uses their flags to delete, insert or update rows through a command builder,
' refusing the save if a row changed since it was read; it then removes the attendees of deleted
' meetings and writes one audit entry. UpdateAttendeeData brings mtgMeetingAttendee in line with a
' caller's DataTable. Both save methods call RetrieveCurrentServerDateTime before reading
' datServerDateTime.
Imports System.Data.OleDb

Public Class Minutes

	'***************************************************************************************************
	'*
	'*	Name				:	Minutes
	'*
	'*	Description			:	Represents minutes of a meeting.
	'*
	'***************************************************************************************************
	Private mcol As New Collection

	Public Sub New()
		mcol = New Collection
	End Sub

#Region "OnRetrieve"
	'***************************************************************************************************
	'*
	'*	Name				:	RetrieveRelated
	'*
	'*	Parameters			:	
	'*			1. intReferenceId as Integer
	'*
	'***************************************************************************************************
	Public Function RetrieveRelated(ByVal intReferenceId As Integer) As Collection
		Dim strSQL As String
		Dim ds As New DataSet
		Dim dr As DataRow
		Dim objThisRecord As Minute

		' Any runtime error jumps to Err_Handler, which ends the function, so a failed read
		' returns Nothing rather than a partial collection.
		On Error GoTo Err_Handler
		mcol = Nothing
		mcol = New Collection

		' The database clock is read in the same query, Now() on Access and GetDate() on SQL
		' Server, and kept as RecordRetrievedDate for Update's conflict check.
		strSQL = "SELECT *, " & IIf(mbAccessDatabase, "Now()", "GetDate()") & " as ServerDateTime " & _
						" FROM mtgMeetingMinutes" & _
						" WHERE mtgMeetingSequenceId = " & intReferenceId
		Call RetrieveDataSet(ds, strSQL, "")

		If ds.Tables.Count > 0 Then
			For Each dr In ds.Tables(0).Rows
				objThisRecord = New Minute
				objThisRecord.MeetingSequenceId = dr("mtgMeetingSequenceId")
				objThisRecord.MeetingId = dr("mtgMeetingId")
				objThisRecord.MeetingCode = dr("mtgMeetingCode").ToString
				' A null or non-numeric value becomes 0, and a numeric string such as "12" is
				' converted back to an Integer on assignment.
				objThisRecord.MeetingMinutesCreatedBy = IIf(IsNumeric(dr("mtgMeetingMinutesCreatedBy").ToString), dr("mtgMeetingMinutesCreatedBy").ToString, 0)
				objThisRecord.MeetingActualVenue = dr("mtgMeetingActualVenue").ToString
				objThisRecord.MeetingNotes = Trim(dr("mtgMeetingNotes").ToString)
				' Dates go through strings: a value IsDate accepts is parsed back into a Date, and
				' a null or unparsable one becomes Date.MinValue.
				objThisRecord.MeetingDate = IIf(IsDate(dr("mtgMeetingDate").ToString), dr("mtgMeetingDate").ToString, Date.MinValue)
				objThisRecord.MeetingExpectedStart = IIf(IsDate(dr("mtgMeetingExpectedStart").ToString), dr("mtgMeetingExpectedStart").ToString, Date.MinValue)
				objThisRecord.MeetingExpectedEnd = IIf(IsDate(dr("mtgMeetingExpectedEnd").ToString), dr("mtgMeetingExpectedEnd").ToString, Date.MinValue)
				objThisRecord.MeetingActualStart = IIf(IsDate(dr("mtgMeetingActualStart").ToString), dr("mtgMeetingActualStart").ToString, Date.MinValue)
				objThisRecord.MeetingActualEnd = IIf(IsDate(dr("mtgMeetingActualEnd").ToString), dr("mtgMeetingActualEnd").ToString, Date.MinValue)
				objThisRecord.RecordRetrievedDate = IIf(IsDate(dr("ServerDateTime").ToString), dr("ServerDateTime").ToString, Date.MinValue)
				objThisRecord.MeetingModifiedDate = IIf(IsDate(dr("mtgMeetingModifiedDate").ToString), dr("mtgMeetingModifiedDate").ToString, Date.MinValue)
				objThisRecord.MeetingModifiedBy = IIf(IsNumeric(dr("mtgMeetingModifiedBy").ToString), dr("mtgMeetingModifiedBy").ToString, 0)

				' A second row with the same MeetingId makes Add fail, which sends the whole call
				' to the error handler.
				mcol.Add(objThisRecord, objThisRecord.MeetingId)
			Next

		End If
		ds.Dispose()
		Return mcol
Err_Handler:
	End Function
#End Region

#Region "OnSave"
	''' <summary>
	''' Returns True once the adapter has sent all changes. Returns False when the minutes table
	''' cannot be loaded, when a record conflicts with a newer stored change, or when a runtime
	''' error reaches Err_Handler.
	''' </summary>
	Public Function Update(ByVal intReferenceId As Integer, ByVal Minutes As Collection) As Boolean
		Dim objThisRecord As New Minute
		Dim ds As New DataSet
		Dim strSQL As String
		Dim bSuccess As Boolean = False
		Dim oleDBAdp As OleDb.OleDbDataAdapter
		Dim sqlDBAdp As SqlClient.SqlDataAdapter
		Dim oleDBCmdBuilder As OleDb.OleDbCommandBuilder
		Dim sqlDBCmdBuilder As SqlClient.SqlCommandBuilder
		Dim blnUpdateRec As Boolean
		Dim dr As DataRow
		Dim datLastModifiedDate As Date = Date.MinValue
		' Starts as the local clock and is replaced by datServerDateTime once a row is written;
		' the audit entry uses its final value.
		Dim datServerDateTimeNow As Date = Now
		' One audit entry is written per call. Its type, reason id and user come from the last
		' record that set them, and the type stays empty, with no entry, when no record sets it.
		Dim strTransType As String = ""
		Dim intModifiedBy As Integer
		Dim intAuditID As Integer
		Dim colDeletedIds As New Collection
		Dim strAuditDescription As String
		Dim strParameter As String

		On Error GoTo Err_Handler
		Call RetrieveCurrentServerDateTime()

		' All rows of the sequence are loaded so each flagged object can be matched to its row by
		' mtgMeetingId in memory.
		strSQL = "SELECT * FROM mtgMeetingMinutes WHERE mtgMeetingSequenceId = " & intReferenceId

		If mbAccessDatabase Then
			cnOleDB = New OleDb.OleDbConnection(mstrConn)
			oleDBAdp = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
			' The command builder derives the insert, update and delete commands that the
			' adapter's Update later sends for the changed rows.
			oleDBCmdBuilder = New OleDb.OleDbCommandBuilder(oleDBAdp)
			oleDBAdp.Fill(ds)
		Else
			cnSQL = New SqlClient.SqlConnection(mstrConn)
			sqlDBAdp = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
			sqlDBCmdBuilder = New SqlClient.SqlCommandBuilder(sqlDBAdp)
			sqlDBAdp.Fill(ds)
		End If

		If ds.Tables.Count > 0 Then

			For Each objThisRecord In Minutes

				' A record flagged both deleted and modified has its row deleted here and then
				' finds no live row below, so nothing is updated. A record flagged deleted and
				' added still gets a new row.
				If objThisRecord.MeetingDeleted Then
					For Each dr In ds.Tables(0).Rows
						' Reading a column of a deleted row throws, so rows deleted earlier in
						' this loop are skipped.
						If dr.RowState = DataRowState.Deleted Then
							Continue For
						End If
						If dr("mtgMeetingId") = objThisRecord.MeetingId Then
							strTransType = "D"
							intModifiedBy = objThisRecord.MeetingModifiedBy
							intAuditID = objThisRecord.MeetingId
							' Kept so the attendees of each deleted meeting are removed after the
							' minutes are saved.
							colDeletedIds.Add(objThisRecord.MeetingId)
							dr.Delete()
							Exit For
						End If
					Next

				End If

				blnUpdateRec = False
				If objThisRecord.MeetingAdded Then
					dr = ds.Tables(0).NewRow
					blnUpdateRec = True
					strTransType = "A"

				ElseIf objThisRecord.MeetingModified Then
					For Each dr In ds.Tables(0).Rows
						If dr.RowState = DataRowState.Deleted Then Continue For
						If dr("mtgMeetingId") = objThisRecord.MeetingId Then
							blnUpdateRec = True
							strTransType = "U"
							Exit For
						End If
					Next
				End If

				If blnUpdateRec Then
					datLastModifiedDate = Date.MinValue
					If IsDate(dr("mtgMeetingModifiedDate")) Then
						datLastModifiedDate = dr("mtgMeetingModifiedDate")
					End If

					' DateDiff counts seconds from the read time to the stored modified date, so a
					' positive count means a later save. A record read at 10:00:00 against a row
					' stored at 10:00:05 gives 5 and stops. A new row has no date, so MinValue
					' gives a negative count and passes.
					If DateDiff(DateInterval.Second, objThisRecord.RecordRetrievedDate, datLastModifiedDate) > 0 Then
						' Returning here sends no changes from this call, not even those of
						' earlier records, and writes no audit entry and removes no attendees.
						MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.Critical, "Lornero welleRio")

						' quit function and return false
						Return bSuccess

					Else
						dr("mtgMeetingSequenceId") = objThisRecord.MeetingSequenceId
						dr("mtgMeetingId") = objThisRecord.MeetingId
						dr("mtgMeetingCode") = objThisRecord.MeetingCode
						dr("mtgMeetingActualVenue") = objThisRecord.MeetingActualVenue
						dr("mtgMeetingMinutesCreatedBy") = objThisRecord.MeetingMinutesCreatedBy
						' Date.MinValue, the no-date marker from RetrieveRelated, is stored as a
						' null.
						dr("mtgMeetingDate") = IIf(objThisRecord.MeetingDate = Date.MinValue, DBNull.Value, objThisRecord.MeetingDate)
						dr("mtgMeetingExpectedStart") = IIf(objThisRecord.MeetingExpectedStart = Date.MinValue, DBNull.Value, objThisRecord.MeetingExpectedStart)
						dr("mtgMeetingExpectedEnd") = IIf(objThisRecord.MeetingExpectedEnd = Date.MinValue, DBNull.Value, objThisRecord.MeetingExpectedEnd)
						dr("mtgMeetingActualStart") = IIf(objThisRecord.MeetingActualStart = Date.MinValue, DBNull.Value, objThisRecord.MeetingActualStart)
						dr("mtgMeetingActualEnd") = IIf(objThisRecord.MeetingActualEnd = Date.MinValue, DBNull.Value, objThisRecord.MeetingActualEnd)
						' On Access, empty notes are saved as one space and the object itself is
						' changed too; RetrieveRelated trims it back to empty on the next read.
						If mbAccessDatabase And objThisRecord.MeetingNotes = "" Then
							objThisRecord.MeetingNotes = Space(1)
						End If
						dr("mtgMeetingNotes") = objThisRecord.MeetingNotes
						' Every row written in this call gets the same datServerDateTime value,
						' which also becomes the audit entry's time.
						datServerDateTimeNow = datServerDateTime
						dr("mtgMeetingModifiedDate") = datServerDateTimeNow
						dr("mtgMeetingModifiedBy") = objThisRecord.MeetingModifiedBy
						If objThisRecord.MeetingAdded Then
							ds.Tables(0).Rows.Add(dr)
						End If

						intModifiedBy = objThisRecord.MeetingModifiedBy
						intAuditID = objThisRecord.MeetingId
						' The first 100 characters of the notes name the record in the audit text,
						' which uses them only for an added record.
						strParameter = Left(objThisRecord.MeetingNotes, 100)

					End If
				End If
			Next

			If mbAccessDatabase Then
				' One adapter Update sends every deletion, insertion and update of this call.
				oleDBAdp.Update(ds)
				cnOleDB.Close()
				oleDBAdp.Dispose()
				oleDBAdp = Nothing
			Else
				sqlDBAdp.Update(ds)
				cnSQL.Close()
				sqlDBAdp.Dispose()
				sqlDBAdp = Nothing
			End If

			bSuccess = True
		End If

		' *** For each meeting deleted - remove associated minutes attendees
		For Each intDeletedId As Integer In colDeletedIds
			' Each meeting's attendees are deleted by a separate command after the minutes are
			' saved, and its result is not checked.
			RemoveMeetingAttendeeData(intDeletedId)
		Next

		Select Case strTransType
			Case Is = "A"
				strAuditDescription = "New meeting minutes " & strParameter & " record added."
			Case Is = "U"
				strAuditDescription = "Meeting Minutes record updated."
			Case Is = "D"
				strAuditDescription = "Meeting Minutes record deleted."
		End Select

		If strTransType <> "" Then Call UpdateAuditTrail("MTG", intReferenceId, intAuditID, 0, "mtgMeetingMinutes", _
							strTransType, strAuditDescription, datServerDateTimeNow, intModifiedBy)

		Return bSuccess
Err_Handler:
	End Function
#End Region

#Region "UpdateAttendeeDetails"
	''' <summary>
	''' Makes the stored attendees of a meeting match dtData. Stored rows whose mtgAttendeeId is
	''' absent from dtData, or only in rows deleted there, are deleted, Added rows are inserted,
	''' Modified rows update the matching row, and Unchanged rows are left alone. dtData must
	''' still carry its row states, so AcceptChanges must not be called on it beforehand.
	''' </summary>
	Public Function UpdateAttendeeData(ByVal intMeetingId As Integer, ByVal intUserID As Integer, ByVal dtData As DataTable) As Boolean
		Dim ds As New DataSet
		Dim strSQL As String
		Dim bSuccess As Boolean = False
		Dim oleDBAdp As OleDb.OleDbDataAdapter
		Dim sqlDBAdp As SqlClient.SqlDataAdapter
		Dim oleDBCmdBuilder As OleDb.OleDbCommandBuilder
		Dim sqlDBCmdBuilder As SqlClient.SqlCommandBuilder
		Dim blnUpdateRec As Boolean
		Dim dr As DataRow

		On Error GoTo Err_Handler
		Call RetrieveCurrentServerDateTime()

		strSQL = "SELECT * FROM mtgMeetingAttendee WHERE mtgMeetingId = " & intMeetingId
		If mbAccessDatabase Then
			cnOleDB = New OleDb.OleDbConnection(mstrConn)
			oleDBAdp = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
			oleDBCmdBuilder = New OleDb.OleDbCommandBuilder(oleDBAdp)
			oleDBAdp.Fill(ds)
		Else
			cnSQL = New SqlClient.SqlConnection(mstrConn)
			sqlDBAdp = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
			sqlDBCmdBuilder = New SqlClient.SqlCommandBuilder(sqlDBAdp)
			sqlDBAdp.Fill(ds)
		End If

		If ds.Tables.Count > 0 Then
			Dim drCurrent As DataRow

			' remove detail entries
			For Each dr In ds.Tables(0).Rows
				blnUpdateRec = False
				For Each drCurrent In dtData.Rows
					' A row the caller deleted cannot be read, and its attendee is removed.
					If drCurrent.RowState = DataRowState.Deleted Then Continue For
					If dr("mtgAttendeeId") = drCurrent("mtgAttendeeId") Then
						blnUpdateRec = True
						Exit For
					End If
				Next
				If Not blnUpdateRec Then
					dr.Delete()
				End If
			Next

			For Each drCurrent In dtData.Rows

				blnUpdateRec = False

				' A Deleted row in dtData is neither Added nor Modified, so its fields, which cannot
				' be read, are never touched here.
				If drCurrent.RowState = DataRowState.Added Then
					dr = ds.Tables(0).NewRow
					blnUpdateRec = True

				ElseIf drCurrent.RowState = DataRowState.Modified Then
					For Each dr In ds.Tables(0).Rows
						' Stored rows deleted in the first pass are skipped, since their columns
						' cannot be read.
						If dr.RowState = DataRowState.Deleted Then Continue For
						If drCurrent("mtgAttendeeId") = dr("mtgAttendeeId") Then
							blnUpdateRec = True
							Exit For
						End If
					Next
				End If

				If blnUpdateRec Then
					dr("mtgMeetingId") = intMeetingId
					dr("mtgAttendeeId") = drCurrent("mtgAttendeeId").ToString
					' Each flag is stored as "1" only when its text is exactly "1"; a null, "0" or
					' "True" all become "0".
					dr("mtgAttendeeAttended") = IIf(drCurrent("mtgAttendeeAttended").ToString() = "1", "1", "0")
					dr("mtgAttendeeApologyReceived") = IIf(drCurrent("mtgAttendeeApologyReceived").ToString() = "1", "1", "0")
					dr("mtgAttendeeAbsent") = IIf(drCurrent("mtgAttendeeAbsent").ToString() = "1", "1", "0")
					dr("mtgAttendeeCopy") = IIf(drCurrent("mtgAttendeeCopy").ToString() = "1", "1", "0")
					dr("mtgAttendeeModifiedDate") = datServerDateTime
					dr("mtgAttendeeModifiedBy") = intUserID

					If drCurrent.RowState = DataRowState.Added Then
						ds.Tables(0).Rows.Add(dr)
					End If
				End If
			Next

			If mbAccessDatabase Then
				oleDBAdp.Update(ds)
				cnOleDB.Close()
				oleDBAdp.Dispose()
				oleDBAdp = Nothing
			Else
				sqlDBAdp.Update(ds)
				cnSQL.Close()
				sqlDBAdp.Dispose()
				sqlDBAdp = Nothing
			End If

			bSuccess = True
		End If

		Return bSuccess

' A runtime error lands here and the function returns False.
Err_Handler:

	End Function
#End Region

#Region "RemoveMeetingAttendees"
	Private Function RemoveMeetingAttendeeData(ByVal intMeetingID As Integer) As Boolean

		Dim strSQL As String
		Dim bSuccess As Boolean

		' An Integer compared with Nothing is compared with 0, so a MeetingId of 0 sends no delete
		' and returns False.
		If intMeetingID = Nothing Then
			Exit Function
		End If

		strSQL = "DELETE FROM mtgMeetingAttendee WHERE mtgMeetingId = " & intMeetingID

		If Not ExecuteDeleteCommand(strSQL) Then
			bSuccess = False
		Else
			bSuccess = True
		End If

		Return bSuccess

	End Function

#End Region

#Region "ExecuteDeleteCommand"
	''' <summary>
	''' Runs one statement on a new connection of its own and returns True, or shows the error text
	''' and returns False. Finally closes the connection on both paths, including after the Return
	''' in Catch.
	''' </summary>
	Private Function ExecuteDeleteCommand(ByVal strSQL As String) As Boolean

		If mbAccessDatabase Then
			Try
				cnOleDB = New OleDb.OleDbConnection(mstrConn)
				cnOleDB.Open()
				Dim updateCommand As New OleDbCommand(strSQL, cnOleDB)
				updateCommand.ExecuteNonQuery()
			Catch
				MsgBox("Error occurred in removing associated benefit measurement details - " & Err.Description, MsgBoxStyle.Critical, "Lornero welleRio")
				Return False
			Finally
				cnOleDB.Close()
			End Try
		Else
			Try
				cnSQL = New SqlClient.SqlConnection(mstrConn)
				cnSQL.Open()
				Dim updateCommand As New SqlClient.SqlCommand(strSQL, cnSQL)
				updateCommand.ExecuteNonQuery()
			Catch
				MsgBox("Error occurred in removing associated benefit measurement details - " & Err.Description, MsgBoxStyle.Critical, "Lornero welleRio")
				Return False
			Finally
				cnSQL.Close()
			End Try
		End If

		Return True

	End Function
#End Region

End Class
