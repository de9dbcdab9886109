''' <summary>
''' Loads and saves the documents of one meeting sequence in mtgMeetingDocument. RetrieveRelated
''' turns each row into a Document, stores it in a Collection keyed by its DocumentId, and stamps
''' every item with the database time of the read. The caller flags items as added, modified or
''' deleted and passes the collection to Update. Update reloads the sequence's rows and applies the
''' flags, and it refuses the save when a row being changed was modified after the read. It then
''' writes all changes through one adapter Update and records a single audit entry.
''' </summary>
Public Class Documents
    ''' <summary>
    ''' Replaced by each RetrieveRelated call, so a collection returned earlier is left as it was
    ''' rather than cleared.
    ''' </summary>
    Private mcol As New Collection

    Public Sub New()
        mcol = New Collection
    End Sub

    Public Function RetrieveRelated(ByVal intReferenceId As Integer, Optional ByVal SQLWhereClause As String = "") As Collection
        Dim objRow As DataRow
        Dim objDS As New DataSet
        Dim objItem As Document
        Dim strSQL As String

        On Error GoTo PROC_ERR
        mcol = Nothing
        mcol = New Collection()

        ' The extra ServerDateTime column gives each row the database's current time, from Now()
        ' in Access and GetDate() in SQL Server, so the read time comes from the database and not
        ' from this machine's clock.
        strSQL = "SELECT *, " & IIf(mbAccessDatabase, "Now()", "GetDate()") & " as ServerDateTime  FROM mtgMeetingDocument" & _
                 " WHERE mtgMeetingSequenceId = " & intReferenceId
        ' The optional filter is ANDed in inside parentheses, so an OR within it cannot widen the
        ' selection beyond this sequence.
        If SQLWhereClause <> "" Then strSQL = strSQL & " AND (" & SQLWhereClause & ")"
        Call RetrieveDataSet(objDS, strSQL, "")
        If objDS.Tables.Count > 0 Then
            For Each objRow In objDS.Tables(0).Rows
                objItem = New Document
                objItem.MeetingSequenceId = CInt(objRow("mtgMeetingSequenceId"))
                objItem.MeetingId = CInt(objRow("mtgMeetingId"))
                objItem.DocumentId = CInt(objRow("mtgDocumentId"))
                objItem.DocumentDesc = objRow("mtgDocumentDesc").ToString
                objItem.DocumentName = objRow("mtgDocumentName").ToString
                objItem.DocumentPath = Trim(objRow("mtgDocumentPath").ToString)
                objItem.DocumentVersion = objRow("mtgDocumentVersion").ToString
                ' IIf evaluates both branches and yields an Object that is converted on
                ' assignment. A text of 17 gives 17, while NULL reads as an empty text and gives
                ' 0.
                objItem.DocumentAuthor = IIf(IsNumeric(objRow("mtgDocumentAuthor").ToString), objRow("mtgDocumentAuthor").ToString, 0)
                ' A NULL or non-date value becomes #12:00:00 AM#, which Update turns back into
                ' DBNull.
                objItem.DocumentDateAdded = IIf(IsDate(objRow("mtgDocumentDateAdded").ToString), objRow("mtgDocumentDateAdded").ToString, #12:00:00 AM#)
                objItem.DocumentDate = IIf(IsDate(objRow("mtgDocumentDate").ToString), objRow("mtgDocumentDate").ToString, #12:00:00 AM#)
                objItem.RecordRetrievedDate = IIf(IsDate(objRow("ServerDateTime").ToString), objRow("ServerDateTime").ToString, #12:00:00 AM#)
                objItem.DocumentModifiedDate = IIf(IsDate(objRow("mtgDocumentModifiedDate").ToString), objRow("mtgDocumentModifiedDate").ToString, #12:00:00 AM#)
                objItem.DocumentModifiedBy = IIf(IsNumeric(objRow("mtgDocumentModifiedBy").ToString), objRow("mtgDocumentModifiedBy").ToString, 0)
                ' A second row with the same DocumentId makes Add raise an error, which jumps to
                ' PROC_ERR.
                mcol.Add(objItem, CStr(objItem.DocumentId))
            Next
        Else
            '' no records retrieved
        End If
        Call objDS.Dispose()
        Return mcol
' Reached only on error. After ExceptionHandler the function ends without a Return, so its result
' is Nothing.
PROC_ERR:
        Call ExceptionHandler()
    End Function

    ''' <summary>
    ''' Documents must hold Document objects, because For Each converts each item to that type. The
    ''' result is True only when the adapter Update has run.
    ''' </summary>
    Public Function Update(ByVal intReferenceId As Integer, ByVal Documents As Collection) As Boolean
        Dim objDA As OleDb.OleDbDataAdapter
        Dim objDA2 As SqlClient.SqlDataAdapter
        Dim intDocumentId As Integer
        Dim intUserId As Integer
        Dim objRow As DataRow
        Dim objDS As New DataSet
        Dim objItem As New Document
        Dim strSQL As String
        Dim objCB As Data.OleDb.OleDbCommandBuilder
        Dim objCB2 As Data.SqlClient.SqlCommandBuilder
        Dim bAddNewRecord As Boolean
        Dim datLastModifiedDate As Date = #12:00:00 AM#
        Dim datModifiedDate As Date = Date.Now
        Dim strAction As String = ""
        Dim strDescription As String
        Dim bUpdateOK As Boolean = False

        On Error GoTo PROC_ERR
        Call RetrieveCurrentServerDateTime()
        ' Every row of the sequence is loaded so that deleted, changed and added items can be
        ' matched against it by mtgDocumentId.
        strSQL = "SELECT * FROM mtgMeetingDocument WHERE mtgMeetingSequenceId = " & intReferenceId
        If mbAccessDatabase Then
            cnOleDB = New OleDb.OleDbConnection(mstrConn)
            objDA = New OleDb.OleDbDataAdapter(strSQL, cnOleDB)
            ' The command builder derives the INSERT, UPDATE and DELETE commands that the adapter
            ' Update below uses for the rows changed in objDS.
            objCB = New Data.OleDb.OleDbCommandBuilder(objDA)
            objDA.Fill(objDS)
        Else
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            objDA2 = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            objCB2 = New Data.SqlClient.SqlCommandBuilder(objDA2)
            objDA2.Fill(objDS)
        End If

        If objDS.Tables.Count > 0 Then
            '' check the document records which have been deleted
            For Each objItem In Documents
                If objItem.DocumentDeleted Then
                    For Each objRow In objDS.Tables(0).Rows
                        ' Rows already marked deleted are skipped, because reading a field of a
                        ' deleted DataRow raises an error.
                        If objRow.RowState <> DataRowState.Deleted Then
                            If objRow("mtgDocumentId") = objItem.DocumentId Then
                                strAction = "D"
                                intUserId = objItem.DocumentModifiedBy
                                intDocumentId = objItem.DocumentId
                                ' Delete only marks the row; the DELETE statement is sent by the
                                ' adapter Update after the loop.
                                objRow.Delete()
                                Exit For
                            End If
                        End If
                    Next
                End If
                bAddNewRecord = False
                ' An added item gets a fresh row, which is attached to the table only after its
                ' fields are copied. A modified item reuses the matching existing row.
                ' bAddNewRecord is set in both cases, meaning the row's fields must be written.
                If objItem.DocumentAdded Then
                    objRow = objDS.Tables(0).NewRow
                    bAddNewRecord = True
                    strAction = "A"
                ElseIf objItem.DocumentModified Then
                    '' Check for updates
                    For Each objRow In objDS.Tables(0).Rows
                        If objRow.RowState = DataRowState.Deleted Then Continue For
                        If objRow("mtgDocumentId") = objItem.DocumentId Then
                            bAddNewRecord = True
                            strAction = "U"
                            Exit For
                        End If
                    Next
                End If
                If bAddNewRecord Then
                    datLastModifiedDate = #12:00:00 AM#
                    ' A new row has no modified date, so the comparison below uses #12:00:00 AM#
                    ' and always passes.
                    If IsDate(objRow("mtgDocumentModifiedDate")) Then
                        datLastModifiedDate = objRow("mtgDocumentModifiedDate")
                    End If
                    ' The difference is positive when the row was saved after this item was read:
                    ' a read at 10:00:00 and a save at 10:00:05 give 5, so the save stops.
                    ' Returning here skips the adapter Update, so no change from this call reaches
                    ' the database and no audit entry is written.
                    If DateDiff(DateInterval.Second, objItem.RecordRetrievedDate, datLastModifiedDate) > 0 Then
                        MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.Critical, "Lornero welleRio")
                        Return bUpdateOK
                    End If

                    '' Accounts for deleting a value from a string datatype field. Covers design deficiency in Access
                    '' database which does not allow empty strings
                    If mbAccessDatabase Then
                        ' Pairs with the Trim in RetrieveRelated, which turns the stored space
                        ' back into an empty path.
                        If objItem.DocumentPath = "" Then
                            objItem.DocumentPath = Space(1)
                        End If
                    End If

                    objRow("mtgMeetingSequenceId") = objItem.MeetingSequenceId
                    objRow("mtgMeetingId") = objItem.MeetingId
                    objRow("mtgDocumentId") = objItem.DocumentId
                    objRow("mtgDocumentName") = objItem.DocumentName
                    objRow("mtgDocumentPath") = objItem.DocumentPath
                    objRow("mtgDocumentDesc") = objItem.DocumentDesc
                    objRow("mtgDocumentAuthor") = objItem.DocumentAuthor
                    objRow("mtgDocumentVersion") = objItem.DocumentVersion
                    ' The no-date value is written as NULL.
                    objRow("mtgDocumentDateAdded") = IIf(objItem.DocumentDateAdded = #12:00:00 AM#, DBNull.Value, objItem.DocumentDateAdded)
                    objRow("mtgDocumentDate") = IIf(objItem.DocumentDate = #12:00:00 AM#, DBNull.Value, objItem.DocumentDate)
                    ' Every row written in one save gets the same modified time.
                    datModifiedDate = datServerDateTime
                    objRow("mtgDocumentModifiedDate") = datModifiedDate
                    objRow("mtgDocumentModifiedBy") = objItem.DocumentModifiedBy
                    intUserId = objItem.DocumentModifiedBy
                    intDocumentId = objItem.DocumentId
                    strDescription = objItem.DocumentName
                    If objItem.DocumentAdded Then
                        ' Only a new row needs adding; an existing row was changed in place and is
                        ' already in the table.
                        objDS.Tables(0).Rows.Add(objRow)
                    End If
                End If
            Next
            ' All the inserts, updates and deletes collected in objDS go to the database in this
            ' one call.
            If mbAccessDatabase Then
                Call objDA.Update(objDS)
                cnOleDB.Close()
                Call objDA.Dispose()
                objDA = Nothing
            Else
                Call objDA2.Update(objDS)
                cnSQL.Close()
                Call objDA2.Dispose()
                objDA2 = Nothing
            End If
            bUpdateOK = True
        End If

        Select Case strAction
            Case "A"
                ' For an add, the description includes the name of the last document written.
                strDescription = "New document " & strDescription & " record added."
            Case "U"
                strDescription = "Document record updated."
            Case "D"
                strDescription = "Document record deleted."
        End Select
        ' One entry per save, for the last document changed; none when no document changed.
        If strAction <> "" Then Call UpdateAuditTrail("MTG", intReferenceId, intDocumentId, 0, "mtgMeetingDocument", strAction, strDescription, datModifiedDate, intUserId)

        Return bUpdateOK
PROC_ERR:
        ' The error path returns False without calling ExceptionHandler.
        Return False
    End Function

End Class
