Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection

Module modVelvidexUserMaintenance

	''' <summary>
	''' Startup runs as a chain of gates in a fixed order: single instance, command line,
	''' configuration file, database parameters, licence, optional login, user check, then the
	''' maintenance form. The configuration step must come before any database access because it
	''' sets mbAccessDatabase and builds mstrConn, which GetDataSet needs. GetDatabaseParameters
	''' loads mstrLicenceKey, which CheckLicenceDetails reads.
	''' </summary>
	<STAThread()> _
	Public Sub Main()
		Dim blnLoginDialog As Boolean
		
		' CheckAppDuplication shows its own message before returning False, so nothing more is
		' needed here.
		If CheckAppDuplication() = False Then Exit Sub
		
		' A False result means no /pwd= switch was found, so credentials must come from the login
		' dialog instead.
		If GetCommandLineDetails() = False Then
			blnLoginDialog = True
		End If
		
		If PopulateConfigParameters() = False Then Exit Sub
		If GetDatabaseParameters() = False Then Exit Sub
		
		If mbLicenceCheckOn Then
			Call CheckLicenceDetails()
		End If
		
		' mbLicenceFailure is only set by CheckLicenceDetails. End stops the whole process at once
		' rather than just leaving Main.
		If mbLicenceFailure Then
			MsgBox(mstrCurrentMessage, 16, mstrMessageCaption)
			End
		End If
		
		If blnLoginDialog Then
			' The dialog opens with the username read from the preferences file by
			' PopulatePersonalPreferences. If mstrCurrentUserName is still empty once the dialog
			' closes, the program stops.
			Dim frmLogin As New frmVelvidexUserLogin
			frmLogin.txtUsername.Text = VelvidexUser.UserName
			frmLogin.ShowDialog()
			If mstrCurrentUserName = "" Then Exit Sub
		End If
		
		' VB Or does not short-circuit, so CheckUserTable always runs and shows its messages. On
		' success it sets mstrCurrentUserId to the database id, so the empty-id test only catches
		' a row with a blank id.
		If CheckUserTable() = False Or mstrCurrentUserId = "" Then Exit Sub
		
		Dim frmVelvidexUserMaintenance As New frmVelvidexUserMaintenance
		
		' The form is shown only when its UsersRetrieved property is True; either way it is
		' disposed afterwards.
		If frmVelvidexUserMaintenance.UsersRetrieved Then
			frmVelvidexUserMaintenance.ShowDialog()
		End If
		
		frmVelvidexUserMaintenance.Dispose()
		frmVelvidexUserMaintenance = Nothing
	End Sub
	
	''' <summary>
	''' The process list for the assembly's own name includes the current process, so a length above
	''' 1 means another copy with that name is running.
	''' </summary>
	Private Function CheckAppDuplication() As Boolean
		Dim strAppName As String
		Dim arrProcess() As Process
		
		strAppName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
		
		arrProcess = Process.GetProcessesByName(strAppName)
		
		If arrProcess.Length > 1 Then
			CheckAppDuplication = False
			MsgBox("Application is already running on this PC." & vbCrLf & vbCrLf & "Check Windows Task Manager for details if required.", MsgBoxStyle.Exclamation, mstrMessageCaption)
		Else
			CheckAppDuplication = True
		End If
		
	End Function
	
	''' <summary>
	''' Splits the command line on single spaces and looks for /user= and /pwd= tokens; if a switch
	''' appears twice, the last one wins. For the line "/user=12 /pwd=abc", UserId becomes "12" and
	''' the password "abc". Only a password switch sets the module's user id and password and
	''' returns True, so "/pwd=abc" alone gives an empty user id.
	''' </summary>
	Public Function GetCommandLineDetails() As Boolean
		
		Dim ArgSwitchPosition As Integer
		Dim CommandLine As String
		Dim PasswordsFound As Boolean
		Dim ArgValue As String
		Dim UserId As String
		Dim strCommandValue As String
		Dim varSubLine As String
		Dim aryCommands() As String
		
		UserId = ""
		ArgValue = ""
		GetCommandLineDetails = False
		strCommandValue = Space(1)
		CommandLine = Command()
		
		aryCommands = CommandLine.Split(strCommandValue.ToCharArray)
		
		'Get welleRio username
		For Each varSubLine In aryCommands
			ArgSwitchPosition = InStr(varSubLine, "/user=")
			If ArgSwitchPosition <> 0 Then
				' The value is everything after the six-character switch, wherever the switch
				' starts inside the token.
				UserId = Mid(varSubLine, ArgSwitchPosition + 6)
			End If
		Next varSubLine
		
		'Get welleRio password
		For Each varSubLine In aryCommands
			ArgSwitchPosition = InStr(varSubLine, "/pwd=")
			If ArgSwitchPosition <> 0 Then
				' Mid from position 6 drops the five-character "/pwd=" prefix when the token
				' begins with it, e.g. "/pwd=abc" gives "abc".
				ArgValue = Mid(varSubLine, 6)
				PasswordsFound = True
			End If
		Next varSubLine

		If PasswordsFound = True Then
			mstrCurrentUserId = UserId
			mstrCurrentPassword = ArgValue
			
			GetCommandLineDetails = True
		End If
		
	End Function
	
	''' <summary>
	''' Returns True only when the lock file cannot be read and does not exist. If the file reads
	''' successfully, the result stays False and a "database in use" message is shown, naming the
	''' user in the last row when there is one.
	''' </summary>
	Private Function CheckLockTable() As Boolean
		Dim strName As String
		Dim strMessage As String
		Dim strUserCode As String
		Dim strLogin As String
		Dim objDS As DataSet
		Dim objDT As DataTable
		Dim objDR As DataRow
		
		strName = ""
		strUserCode = ""
		strLogin = ""
		CheckLockTable = False
		objDS = New DataSet
		
		Try
			objDS.ReadXml(mstrDatabasePath & "VelvidexLocking.xml")
			
			Try
				objDT = objDS.Tables(0)
				
				' Each row overwrites the previous values, so the message reports the last row in
				' the file.
				For Each objDR In objDT.Rows
					strUserCode = objDR("UserId").ToString
					strName = objDR("DisplayName").ToString
					strLogin = objDR("LoginDateTime").ToString
				Next objDR
			Catch
				
			End Try
		Catch
			' A read failure on a file that does exist still counts as in use, so the False result
			' stands.
			If File.Exists(mstrDatabasePath & "VelvidexLocking.xml") = False Then
				CheckLockTable = True
			End If
		End Try
		
		If CheckLockTable = False Then
			If strName <> "" Then
				strMessage = "The database is currently in use by " & strName & ". Session start time = " & strLogin & ". "
			Else
				strMessage = "The database is currently in use."
			End If
			
			strMessage = strMessage & vbNewLine & "Software version is single-user access only."
			
			MsgBox(strMessage, MsgBoxStyle.Exclamation, mstrMessageCaption)
		End If

	End Function
	
	''' <summary>
	''' Validates the current credentials against mntUser. The checks run in a fixed order: the
	''' access level must be "0" (Administrator in the mntAccessLevel list), then the account must
	''' not be disabled, then the stored password must equal the supplied one. When there is neither
	''' a numeric id nor a name, the "1=0" query returns no rows and ends in the "Unrecognised"
	''' message.
	''' </summary>
	Private Function CheckUserTable() As Boolean
		Dim strSQL As String
		Dim objDS As DataSet
		Dim strPassword As String
		Dim strAccess As String
		Dim strLevel As String
		Dim strDisabled As String
		Dim objDR As DataRow
		Dim blnWrongPassword As Boolean
		
		CheckUserTable = False
		If IsNumeric(mstrCurrentUserId) Then
			' The id is placed directly into the SQL only after IsNumeric confirms it; a name goes
			' through the @UserName parameter that GetDataSet adds.
			strSQL = "SELECT * FROM mntUser WHERE mntUserID = " & mstrCurrentUserId
		ElseIf mstrCurrentUserName <> "" Then
			strSQL = "SELECT * FROM mntUser WHERE mntUserName = @UserName"
		Else
			strSQL = "SELECT * FROM mntUser WHERE 1=0"
		End If
		
		If GetDataSet(objDS, strSQL, mstrCurrentUserName) = False Then
			MsgBox("Application cannot continue due to database connection problems.", MsgBoxStyle.Critical, mstrMessageCaption)
			CheckUserTable = False
			Exit Function
		End If
		
		With objDS
			If .Tables.Count > 0 Then
				If .Tables(0).Rows.Count > 0 Then
					objDR = .Tables(0).Rows(0)
					strPassword = objDR("mntUserPassword").ToString
					strAccess = objDR("mntUserAccess").ToString
					strLevel = objDR("mntUserLevel").ToString
					strDisabled = objDR("mntUserDisabled").ToString

					If strAccess <> "0" Then
						MsgBox("User must have welleRio administrator privileges to access the User Maintenance module.", MsgBoxStyle.Exclamation, mstrMessageCaption)
						CheckUserTable = False
						Exit Function
					ElseIf strDisabled = "1" Then
						MsgBox("User account has been disabled.", MsgBoxStyle.Exclamation, mstrMessageCaption)
						CheckUserTable = False
						Exit Function
					ElseIf strPassword = mstrCurrentPassword Then
						' The id is taken from the row, so a login by name leaves a numeric
						' mstrCurrentUserId for Main's final check.
						mstrCurrentUserId = objDR("mntUserId").ToString
						VelvidexUser.UserID = mstrCurrentUserId
						CheckUserTable = True
						Exit Function
					Else
						blnWrongPassword = True
					End If
				End If
			End If
		End With
		
		' This point is reached only when no row matched or the password differed.
		If blnWrongPassword Then
			MsgBox("Incorrect password details entered.", MsgBoxStyle.Exclamation, mstrMessageCaption)
		Else
			MsgBox("Unrecognised user details entered.", MsgBoxStyle.Exclamation, mstrMessageCaption)
		End If
		
		objDS.Dispose()
		objDS = Nothing
	End Function
	
	''' <summary>
	''' Reads VelvidexConfiguration.xml, falling back to WelleRioConfiguration.xml, then builds the
	''' connection string. XmlTextReader does not open the file until the first Read, so that Read
	''' inside each Try is what detects a missing file. It also consumes the first node before the
	''' main loop starts.
	''' </summary>
	Private Function PopulateConfigParameters() As Boolean
		Dim objRXR As XmlTextReader
		Dim strLastElement As String
		Dim intLineNo As Integer
		Dim blnGraphicParameters As Boolean
		Dim blnDatabaseParameters As Boolean
		Dim blnLicenceParameters As Boolean
		Dim strSecurity As String
		
		intLineNo = 1
		blnGraphicParameters = False
		blnDatabaseParameters = False
		blnLicenceParameters = False
		strSecurity = ""
		mstrApplicationPath = System.Windows.Forms.Application.StartupPath & "\"
		
		Try
			objRXR = New XmlTextReader(mstrApplicationPath & "VelvidexConfiguration.xml")
			objRXR.Read()
		Catch
			Try
				objRXR = New XmlTextReader(mstrApplicationPath & "WelleRioConfiguration.xml")
				objRXR.Read()
			Catch
				MsgBox("Could not load the welleRio configuration file." & vbCrLf & "Unable to proceed with the application.", MsgBoxStyle.Exclamation, mstrMessageCaption)
				PopulateConfigParameters = False
				Exit Function
			End Try
		End Try
		
		' Because whitespace is dropped, only element, text and end-element nodes drive the state
		' below.
		objRXR.WhitespaceHandling = WhitespaceHandling.None
		
		While objRXR.Read()
			Select Case objRXR.NodeType
				Case XmlNodeType.Element
					Select Case objRXR.Name
						Case "NewDataSet"
						Case "DatabaseParameters"
							blnDatabaseParameters = True
						Case Else
							If objRXR.LineNumber <> 2 Then
								strLastElement = objRXR.Name
							End If
					End Select
					
				Case XmlNodeType.Text
					' Text values are used only between the DatabaseParameters start and end tags.
					' strLastElement decides which setting each text value fills.
					If blnDatabaseParameters Then
						If strLastElement = "DatabaseType" Then
							If objRXR.Value.ToString = "Access" Then mbAccessDatabase = True
						End If
						
						If strLastElement = "DatabasePath" Then mstrDatabasePath = objRXR.Value.ToString
						If strLastElement = "DatabaseConnection" Then
							mstrConn = objRXR.Value.ToString
							mstrDatabaseProvider = mstrConn
						End If
						If strLastElement = "DatabaseSecurity" Then strSecurity = objRXR.Value.ToString
					End If
					
				Case XmlNodeType.EndElement
					Select Case objRXR.Name
						Case "NewDataSet"
						Case "GraphicParameters"
							blnGraphicParameters = False
						Case "LicenceParameters"
							blnLicenceParameters = False
						Case "DatabaseParameters"
							blnDatabaseParameters = False
					End Select
			End Select
		End While
		
		If IsNothing(objRXR) = False Then objRXR.Close()
		
		' For Access, the connection string is the configured provider text with a trailing ";",
		' then the data source. For example, "Provider=Microsoft.Jet.OLEDB.4.0" with path
		' C:\db.mdb becomes "Provider=Microsoft.Jet.OLEDB.4.0;Data source = C:\db.mdb;".
		If mbAccessDatabase Then
			If mstrDatabasePath = "" Then mstrDatabasePath = mstrApplicationPath & "Access\welleRio.mdb"
			If mstrConn = "" Then mstrConn = "Microsoft.Jet.OLEDB.4.0;"
			
			If Microsoft.VisualBasic.Right(mstrConn, 1) <> ";" Then
				mstrConn = mstrConn & ";"
			End If
			
			mstrConn = mstrConn & "Data source = " & mstrDatabasePath & ";"
			
			If strSecurity <> "" Then
				' The configured security value goes through GetDatabasePassword before it is
				' added as the Jet database password.
				strSecurity = GetDatabasePassword(strSecurity)
				mstrConn = mstrConn & "Persist Security Info=False;Jet OLEDB:Database Password=" & strSecurity & ";"
			End If
		End If
		
		' mbXMLData is not set in this method. The trailing backslash lets file names be appended
		' directly, as CheckLockTable does with VelvidexLocking.xml.
		If mbXMLData Then
			If mstrDatabasePath = "" Then mstrDatabasePath = mstrApplicationPath & "XML Data\"
			If Microsoft.VisualBasic.Right(mstrDatabasePath, 1) <> "\" Then
				mstrDatabasePath = mstrDatabasePath & "\"
			End If
		End If
		
		' The overall result comes from PopulatePersonalPreferences, which returns True even when
		' no preferences file exists.
		PopulateConfigParameters = PopulatePersonalPreferences()
		
	End Function
	
	Public Function GetDataSet(ByRef objDS As DataSet, ByVal strSQL As String, Optional ByVal strUserName As String = "") As Boolean
		On Error GoTo DAL_R_Error
		
		If strSQL = "" Then
			Exit Function
		End If
		
		If objDS Is Nothing Then
			objDS = New DataSet
		End If
		
		If mbAccessDatabase Then
			Dim objDA As OleDbDataAdapter
			Dim objCB As OleDbCommandBuilder
			objDA = New OleDbDataAdapter(strSQL, mstrConn)
			If strUserName <> "" Then objDA.SelectCommand.Parameters.AddWithValue("@UserName", strUserName)
			objCB = New OleDbCommandBuilder(objDA)
			objDA.Fill(objDS)
			objDA.Dispose()
			objDA = Nothing
		Else
			Dim objDA As SqlDataAdapter
			Dim objCB As SqlCommandBuilder
			objDA = New SqlDataAdapter(strSQL, mstrConn)
			If strUserName <> "" Then objDA.SelectCommand.Parameters.AddWithValue("@UserName", strUserName)
			objCB = New SqlCommandBuilder(objDA)
			objDA.Fill(objDS)
			objDA.Dispose()
			objDA = Nothing
		End If
		
		GetDataSet = True
		Exit Function
		
DAL_R_Error: 
		GetDataSet = False
		ExceptionHandler()
	End Function
	
	''' <summary>
	''' Sorts a ListView by the clicked column and stores the direction in its Tag. A Tag that is
	''' not numeric counts as 1, so the first click gives 2 and the next gives 1. The Tag belongs to
	''' the whole ListView, not to each column, so clicking another column also flips the direction.
	''' </summary>
	Public Sub ColumnClick(ByVal lvwSelect As ListView, ByVal intColumn As Integer, Optional ByVal bDate As Boolean = False, Optional ByVal intSpecialSort As Integer = 0)
		Dim intSortOrder As Integer
		
		If lvwSelect Is Nothing Then
			Exit Sub
		End If
		
		With lvwSelect
			intSortOrder = CInt(IIf(IsNumeric(.Tag), .Tag, 1))
			If intSortOrder = 1 Then intSortOrder = 2 Else intSortOrder = 1
			' In the date case, intSpecialSort is not used and 0 is passed instead.
			If bDate Then
				.ListViewItemSorter = New ListViewItemComparer(intColumn, intSortOrder, True, 0, False)
			Else
				.ListViewItemSorter = New ListViewItemComparer(intColumn, intSortOrder, False, intSpecialSort, False)
			End If
			.Sort()
			.Tag = intSortOrder
		End With
	End Sub
	
	''' <summary>
	''' Reads the VB Err object, so it only reports something meaningful when called from an On
	''' Error handler such as those in GetDataSet and RetrieveDataSet.
	''' </summary>
	Public Sub ExceptionHandler()
		Dim strError As String
		strError = "An error has occurred : " & Err.Description & " " & Err.Source
		MsgBox(strError, MsgBoxStyle.Critical, mstrMessageCaption)
		Call ApplicationLogEntry(strError)
	End Sub
	
	''' <summary>
	''' Writes the error to the Windows Application event log under the source "Velvidex", creating
	''' that source first if it does not exist. Any failure, such as lacking rights to create the
	''' source, jumps to the empty handler, so logging never raises an error to the caller.
	''' </summary>
	Private Sub ApplicationLogEntry(ByVal strMessage As String)
		On Error GoTo Ex_Handler
		
		Dim objApplicationLog As New EventLog
		Dim objEventType As EventLogEntryType
		
		If Not EventLog.SourceExists("Velvidex") Then
			EventLog.CreateEventSource("Velvidex", "Application")
		End If
		
		objApplicationLog.Source = "Velvidex"
		objApplicationLog.Log = "Application"
		objEventType = EventLogEntryType.Error
		
		objApplicationLog.WriteEntry("Error : " & strMessage, objEventType)
		
		Exit Sub
Ex_Handler: 
		
	End Sub
	
	''' <summary>
	''' Inserts one audit row. It first fills an empty table from the "1=0" query to get the column
	''' layout, adds a single row, and lets the command builder generate the INSERT that Update
	''' runs. Because the table starts empty, Rows(0) is the new row. The connection is kept in the
	''' module-level cnOleDB or cnSQL, which the OnRowUpdated handlers also use.
	''' </summary>
	Public Function UpdateAuditTrail(ByVal AuditItemType As String, ByVal AuditItemID As Integer, ByVal AuditChildID As Integer, ByVal AuditExtraID As Integer, ByVal AuditTable As String, ByVal AuditAction As String, ByVal AuditDetails As String, ByVal AuditUserId As Integer) As Boolean
		
		Const STR_ThisRoutine As String = "UpdateAuditTrail"
		
		Dim objOleDBA As OleDbDataAdapter
		Dim objSQLDA As SqlDataAdapter
		Dim objOleDBCB As OleDbCommandBuilder
		Dim objSQLCB As SqlCommandBuilder
		Dim objDataSet As DataSet
		Dim objDR As DataRow
		Dim strSQL As String
		
		On Error GoTo INS_A_Error
		
		objDataSet = New DataSet
		strSQL = "SELECT * FROM mntAuditTrail WHERE 1=0"
		
		If mbAccessDatabase Then
			cnOleDB = New OleDbConnection(mstrConn)
			objOleDBA = New OleDbDataAdapter(strSQL, cnOleDB)
			objOleDBCB = New OleDbCommandBuilder(objOleDBA)
			objOleDBA.Fill(objDataSet)
		Else
			cnSQL = New SqlConnection(mstrConn)
			objSQLDA = New SqlDataAdapter(strSQL, cnSQL)
			objSQLCB = New SqlCommandBuilder(objSQLDA)
			objSQLDA.Fill(objDataSet)
		End If
		
		With objDataSet
			' With no table returned, nothing is written but the function still returns True.
			If .Tables.Count > 0 Then
				objDR = .Tables(0).NewRow()
				.Tables(0).Rows.Add(objDR)
				With .Tables(0).Rows(0)
					.Item("mntAuditItemType") = AuditItemType
					.Item("mntAuditItemID") = AuditItemID
					.Item("mntAuditChildID") = AuditChildID
					.Item("mntAuditExtraID") = AuditExtraID
					.Item("mntAuditTable") = AuditTable
					.Item("mntAuditAction") = AuditAction
					.Item("mntAuditDetails") = AuditDetails
					' ServerDateTime returns the local machine's Now, so the audit time comes from
					' the client clock.
					.Item("mntAuditDateTime") = ServerDateTime()
					.Item("mntAuditUserId") = AuditUserId
				End With
				
				If mbAccessDatabase Then
					objOleDBA.Update(objDataSet)
					cnOleDB.Close()
					objOleDBA.Dispose()
					objOleDBA = Nothing
				Else
					objSQLDA.Update(objDataSet)
					cnSQL.Close()
					objSQLDA.Dispose()
					objSQLDA = Nothing
				End If
				
			End If
		End With
		
		UpdateAuditTrail = True
		Exit Function
		
' Any failure shows an information message and returns False; it does not go through
' ExceptionHandler.
INS_A_Error: 
		
		MsgBox("Audit trail could not be updated with the latest amendments.", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, mstrMessageCaption)
		UpdateAuditTrail = False
		
	End Function
	
	''' <summary>
	''' Works like GetDataSet but without a parameter, and can fill a named table. It replaces the
	''' module-level connection object before filling. objDS is created even when strSQL is empty,
	''' in which case the function returns False without a message.
	''' </summary>
	Public Function RetrieveDataSet(ByRef objDS As DataSet, ByVal strSQL As String, Optional ByVal strTableName As String = "") As Boolean
		
		Const STR_ThisRoutine As String = "RetrieveDataSet"
		
		On Error GoTo DAL_R_Error
		
		If objDS Is Nothing Then
			objDS = New DataSet
		End If
		
		If strSQL = "" Then
			Exit Function
		End If
		
		If mbAccessDatabase Then
			cnOleDB = New OleDbConnection(mstrConn)
			Dim objDA As OleDbDataAdapter
			Dim objCB As OleDbCommandBuilder
			objDA = New OleDbDataAdapter(strSQL, cnOleDB)
			objCB = New OleDbCommandBuilder(objDA)
			
			If strTableName = "" Then
				objDA.Fill(objDS)
			Else
				objDA.Fill(objDS, strTableName)
			End If
			
			cnOleDB.Close()
			objDA.Dispose()
			objDA = Nothing
		Else
			cnSQL = New SqlConnection(mstrConn)
			Dim objDA As SqlDataAdapter
			Dim objCB As SqlCommandBuilder
			objDA = New SqlDataAdapter(strSQL, cnSQL)
			objCB = New SqlCommandBuilder(objDA)
			
			If strTableName = "" Then
				objDA.Fill(objDS)
			Else
				objDA.Fill(objDS, strTableName)
			End If
			
			cnSQL.Close()
			objDA.Dispose()
			objDA = Nothing
		End If
		
		RetrieveDataSet = True
		Exit Function
		
DAL_R_Error: 
		RetrieveDataSet = False
		ExceptionHandler()
	End Function
	
	Public Sub OnRowUpdatedOleDBMainKey(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
		
		Dim cmdNewID As OleDbCommand
		Dim intRecID As Integer
		
		intRecID = 0
		cmdNewID = New OleDbCommand("SELECT @@IDENTITY", cnOleDB)
		If args.StatementType = StatementType.Insert Then
			intRecID = CInt(cmdNewID.ExecuteScalar)
			args.Row(0) = intRecID
		End If
		
	End Sub
	
	''' <summary>
	''' SQL Server version of the handler above. It puts the new identity into column 0 and relies
	''' on cnSQL being the connection the adapter used.
	''' </summary>
	Public Sub OnRowUpdatedSQLMainKey(ByVal sender As Object, ByVal args As SqlRowUpdatedEventArgs)
		
		Dim cmdNewID As SqlCommand
		Dim intRecID As Integer
		
		intRecID = 0
		cmdNewID = New SqlCommand("SELECT @@IDENTITY", cnSQL)
		If args.StatementType = StatementType.Insert Then
			intRecID = CInt(cmdNewID.ExecuteScalar)
			args.Row(0) = intRecID
		End If
		
	End Sub
	
	''' <summary>
	''' Same as the main-key handler, but the new identity goes into column 1, for tables whose
	''' generated key is the second column.
	''' </summary>
	Public Sub OnRowUpdatedOleDBSecondaryKey(ByVal sender As Object, ByVal args As OleDbRowUpdatedEventArgs)
		
		Dim cmdNewID As OleDbCommand
		Dim intRecID As Integer
		
		intRecID = 0
		cmdNewID = New OleDbCommand("SELECT @@IDENTITY", cnOleDB)
		If args.StatementType = StatementType.Insert Then
			intRecID = CInt(cmdNewID.ExecuteScalar)
			args.Row(1) = intRecID
		End If
		
	End Sub
	
	''' <summary>
	''' SQL Server version of the secondary-key handler; the identity is read on cnSQL and stored in
	''' column 1.
	''' </summary>
	Public Sub OnRowUpdatedSQLSecondaryKey(ByVal sender As Object, ByVal args As SqlRowUpdatedEventArgs)
		
		Dim cmdNewID As SqlCommand
		Dim intRecID As Integer
		
		intRecID = 0
		cmdNewID = New SqlCommand("SELECT @@IDENTITY", cnSQL)
		If args.StatementType = StatementType.Insert Then
			intRecID = CInt(cmdNewID.ExecuteScalar)
			args.Row(1) = intRecID
		End If
		
	End Sub
	
	''' <summary>
	''' Binds the combo box to an in-memory ID/Text table. Only "mntAccessLevel" has rows: 0
	''' Administrator, 1 General, 2 Read Only. Any other table name gives an empty list. An error
	''' returns False after ExceptionHandler.
	''' </summary>
	Public Function PopulateStandardCombo(ByVal cboReference As ComboBox, ByVal strTableName As String) As Boolean
		
		Const STR_ThisRoutine As String = "PopulateStandardCombo"
		
		Dim objDS As DataSet
		Dim objDT As DataTable
		Dim objCol As DataColumn
		Dim objDataRow As DataRow
		
		On Error GoTo BLL_FRC_Error
		
		objDS = New DataSet
		objDT = objDS.Tables.Add(strTableName)
		
		' Add columns to the table and set their types.
		With objDT
			.Columns.Add("ID", Type.GetType("System.Int32"))
			.Columns.Add("Text", Type.GetType("System.String"))
		End With
		
		Select Case strTableName
			Case "mntAccessLevel"
				objDataRow = objDT.NewRow
				' The string "0" is converted to Int32 by the column type.
				objDataRow("ID") = "0"
				objDataRow("Text") = "Administrator"
				objDT.Rows.Add(objDataRow)
				objDataRow = objDT.NewRow
				objDataRow("ID") = "1"
				objDataRow("Text") = "General"
				objDT.Rows.Add(objDataRow)
				objDataRow = objDT.NewRow
				objDataRow("ID") = "2"
				objDataRow("Text") = "Read Only"
				objDT.Rows.Add(objDataRow)
				
		End Select
		
		With cboReference
			.DataSource = objDT
			.ValueMember = objDT.Columns(0).ToString
			.DisplayMember = objDT.Columns(1).ToString
			' This selects the last item (Read Only for access levels). For an empty list it sets
			' -1, meaning no selection.
			.SelectedIndex = .Items.Count - 1
		End With
		
		PopulateStandardCombo = True
		Exit Function
		
BLL_FRC_Error: 
		ExceptionHandler()
	End Function
	
	''' <summary>
	''' Reads the first mntConfiguration row to load the licence key, company and the sub-project
	''' flag. It then requires the stored database version to match the assembly's "Major.Minor"
	''' text exactly. For example, assembly version 3.2.x gives "3.2", so a stored "3.20" fails. An
	''' empty licence key is checked first and takes priority over the version test.
	''' </summary>
	Public Function GetDatabaseParameters() As Boolean
		
		Const STR_ThisRoutine As String = "GetDatabaseParameters"
		
		Dim strVersion As String = ""
		Dim strSubVersion As String = ""
		Dim strCurrentVersion As String
		Dim strStartupVersion As String
		Dim objDS As DataSet
		Dim objDR As DataRow
		Dim strSQL As String
		
		On Error GoTo SSC_GDP_Error
		
		objDS = New DataSet
		strStartupVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString
		strSubVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString
		strCurrentVersion = strStartupVersion & "." & strSubVersion
		
		strSQL = "SELECT * FROM mntConfiguration"
		
		If GetDataSet(objDS, strSQL) = False Then
			MsgBox("Application cannot continue due to database connection problems.", MsgBoxStyle.Critical, mstrMessageCaption)
			GetDatabaseParameters = False
			Exit Function
		End If
		
		With objDS
			If .Tables.Count > 0 Then
				If .Tables(0).Rows.Count > 0 Then
					objDR = .Tables(0).Rows(0)
					mstrLicenceKey = objDR("mntLicenceKey").ToString
					mstrLicenceCompany = objDR("mntLicenceCompany").ToString
					strVersion = objDR("mntDatabaseVersion").ToString
					' Only the text "1" gives True; any other value, including empty, gives False.
					mbSubProgProjects = CBool(IIf(objDR("mntSubProgProjects").ToString = "1", True, False))
				End If
			End If
		End With
		
		If mstrLicenceKey = "" Then
			MsgBox("Application cannot continue due to licence key problems [LK092].", 16, mstrMessageCaption)
			GetDatabaseParameters = False
		ElseIf strVersion = strCurrentVersion Then
			GetDatabaseParameters = True
		Else
			MsgBox("Application cannot continue due to a database / executable version conflict.", MsgBoxStyle.Critical, mstrMessageCaption)
			GetDatabaseParameters = False
		End If
		
		objDS.Dispose()
		objDS = Nothing
		Exit Function
		
' Errors in this method show a configuration-problem message. Connection failures inside
' GetDataSet are handled there and show the connection message here instead.
SSC_GDP_Error: 
		MsgBox("Application cannot continue due to database configuration file problems.", MsgBoxStyle.Critical, mstrMessageCaption)
		GetDatabaseParameters = False
	End Function
	
	''' <summary>
	''' Reads VelvidexPreferences.xml, or WelleRioPreferences.xml if the first is missing. It only
	''' uses the Username text inside UserParameters, which becomes VelvidexUser.UserName and
	''' pre-fills the login dialog. If neither file exists, it still returns True because the result
	''' is set before the Try.
	''' </summary>
	Private Function PopulatePersonalPreferences() As Boolean
		Dim objRXR As XmlTextReader
		Dim strLastElement As String
		Dim blnGraphicParameters As Boolean
		Dim blnUserParameters As Boolean
		
		blnGraphicParameters = False
		blnUserParameters = False
		PopulatePersonalPreferences = True
		
		Try
			objRXR = New XmlTextReader(mstrApplicationPath & "VelvidexPreferences.xml")
			objRXR.Read()
		Catch
			Try
				objRXR = New XmlTextReader(mstrApplicationPath & "WelleRioPreferences.xml")
				objRXR.Read()
			Catch
				Exit Function
			End Try
		End Try
		
		objRXR.WhitespaceHandling = WhitespaceHandling.None
		
		While objRXR.Read()
			Select Case objRXR.NodeType
				Case XmlNodeType.Element
					Select Case objRXR.Name
						Case "NewDataSet"
						Case "GraphicParameters"
							blnGraphicParameters = True
						Case "UserParameters"
							blnUserParameters = True
						Case Else
							If objRXR.LineNumber <> 2 Then
								strLastElement = objRXR.Name
							End If
					End Select
					
				Case XmlNodeType.Text
					If blnUserParameters Then
						Select Case strLastElement
							Case "Username"
								VelvidexUser.UserName = objRXR.Value
						End Select
					End If
					
				Case XmlNodeType.EndElement
					Select Case objRXR.Name
						Case "NewDataSet"
						Case "GraphicParameters"
							blnGraphicParameters = False
						Case "UserParameters"
							blnUserParameters = False
					End Select
			End Select
		End While
		
		If IsNothing(objRXR) = False Then objRXR.Close()
		
	End Function
	
	Public Function ServerDateTime() As Date
		ServerDateTime = Now
		
	End Function
	
	''' <summary>
	''' Derives the start date, period, version and user limit from mstrLicenceKey and sets
	''' mbLicenceFailure plus mstrCurrentMessage for Main to report. A period of 9999 turns off
	''' further checking and skips the expiry test.
	''' </summary>
	Public Sub CheckLicenceDetails()
		
		Dim intPeriod As Integer
		Dim strStart As String
		Dim strVersion As String
		Dim datStart As Date
		Dim datPeriodEnd As Date
		Dim datToday As Date
		Dim intDaysDifference As Integer
		
		intPeriod = GetLicencePeriod(mstrLicenceKey)
		strStart = CStr(GetLicenceStart(mstrLicenceKey))
		strVersion = GetLicenceVersion(mstrLicenceKey)
		mintLicenceUsers = GetLicenceUsers(mstrLicenceKey)
		
		If strStart = "XX/XX/XX" Then
			mstrCurrentMessage = "Please initialise your licence key details as the administrator in the main welleRio software before using User Maintenance."
			mbLicenceFailure = True
			Exit Sub
		ElseIf Not IsDate(strStart) Then
			mbLicenceFailure = True
			Exit Sub
		End If
		
		datStart = CDate(strStart)
		
		'Check for maximum number of licenced users
		If Not mintLicenceUsers = 0 Then
			' A limit of 0 means no limit. Otherwise the check fails only when mintCurrentUsers
			' exceeds the limit plus one; a limit of 5 fails at 7 users, not 6.
			If mintCurrentUsers > mintLicenceUsers + 1 Then
				mstrCurrentMessage = "The current licenced user limit has been exceeded. Please refer to the User Maintenance module."
				mbLicenceFailure = True
				Exit Sub
			End If
		End If
		
		If intPeriod = 0 Or datStart = Date.MinValue Then
			mstrCurrentMessage = "The licence key for this software is invalid or could not be located."
			mbLicenceFailure = True
			Exit Sub
		ElseIf strVersion = "" Or IsNumeric(strVersion) Then 
			mstrCurrentMessage = "The licence version key for this software is invalid or could not be located."
			mbLicenceFailure = True
			Exit Sub
		ElseIf intPeriod = 9999 Then 
			mbLicenceCheckOn = False
			mbLicenceFailure = False
			Exit Sub
		End If
		
		' The end date is start plus the period in days, and failure comes when fewer than 1 day
		' remains. With period 30, day 29 after the start leaves 1 and passes; day 30 leaves 0 and
		' fails.
		datPeriodEnd = DateAdd(DateInterval.Day, intPeriod, datStart)
		datToday = Today
		
		intDaysDifference = DateDiff(DateInterval.Day, datToday, datPeriodEnd)
		
		If intDaysDifference < 1 Then
			mstrCurrentMessage = "You have exceeded the initial license period for this software."
			mbLicenceFailure = True
		End If
		
	End Sub
	
End Module
