Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Diagnostics

''' <summary>
''' Logs a user in and then starts a separate application as a new process. Sub Main reads database
''' settings from an XML configuration file, takes the last username from an optional preferences
''' file, shows the login dialog and checks the entered name and password against the mntUser table.
''' It then refuses to continue if a process of the target name is already running, and finally
''' starts that executable with the user ID and password as arguments. Every step shares the public
''' module fields, so they must run in that order: GetDataSet and SaveNewConfigParameters only work
''' once PopulateConfigParameters has set mstrConn and mbAccessDatabase.
''' </summary>
Module modWelleRioLogin

    ' WelleRio Login
    ' Moved XML parameter file references from SysAdmin folder.
    '------------------------------------------------------------------------------------------------


    Public mstrUserId As String = ""
    ''' <summary>
    ''' Process name of the application to launch, without extension; Main appends ".exe" only after
    ''' the duplicate check has used the bare name.
    ''' </summary>
    Public mstrApplication As String = "Lornero WelleRio"
    Public mbXMLData As Boolean
    Public mstrPassword As String = ""
    Public mstrUserName As String = ""
    Public mstrMessageCaption As String = "WelleRio Login"
    ''' <summary>
    ''' Always ends with a backslash, so both XML file names are appended directly.
    ''' </summary>
    Public mstrApplicationPath As String = ""
    ''' <summary>
    ''' Keeps the DatabaseConnection value exactly as read from the file, before any Jet suffixes
    ''' are added to mstrConn, so that SaveNewConfigParameters writes back the raw value rather than
    ''' the expanded string.
    ''' </summary>
    Public mstrDatabaseProvider As String = ""
    Public mstrDatabasePassword As String = ""
    ''' <summary>
    ''' Full connection string passed to the data adapters in GetDataSet.
    ''' </summary>
    Public mstrConn As String = ""
    Public mstrDatabasePath As String
    ''' <summary>
    ''' Chooses the OleDb path (True) or the SqlClient path (False) in GetDataSet; set only when
    ''' DatabaseType is "Access".
    ''' </summary>
    Public mbAccessDatabase As Boolean

    '====================================
    'MAIN SECTION OF THE APPLICATION
    '====================================

    Sub Main()

        ' The dialog is created before the configuration is loaded, so the stored username can be
        ' placed in it before it is shown.
        Dim fLogin As frmWelleRioLogin = New frmWelleRioLogin

        'Load the configuration data from XML file.

        If PopulateConfigParameters() = False Then Exit Sub

        'Load the username, if available.
        '-----------------------------------------

        If mstrUserName <> "" Then
            fLogin.txtUsername.Text = mstrUserName
        End If

        'Display the form until the database is opened.

        fLogin.ShowDialog()
        ' Main relies on the dialog leaving mstrUserName and mstrPassword set; an empty
        ' mstrUserName afterwards is taken to mean the user quit.
        fLogin.Dispose()
        fLogin = Nothing

        'Application is quiting.

        If mstrUserName = "" Then Exit Sub

        'Ensure that the application is not already running on this PC.
        '-----------------------------------------------------------------

        If CheckAppDuplication() = False Then Exit Sub

        'Ensure that the user table is OK
        '-----------------------------------

        If Not CheckUserTable() Or mstrUserId = "" Then Exit Sub


        'Ok so lets open the application.
        '----------------------------------

        mstrApplication = mstrApplication & ".exe"

        Try
            ' The password argument is wrapped in quotes so a password containing spaces still
            ' arrives as one argument, e.g. /user=7 "/pwd=a b".
            Process.Start(mstrApplication, "/user=" & mstrUserId & " ""/pwd=" & mstrPassword & """")
        Catch
            MsgBox("Application incorrectly configured.", vbCritical, mstrMessageCaption)
        End Try

    End Sub

    '=======================================
    'CHECK FOR APPLICATION DUPLICATION
    '=======================================

    Private Function CheckAppDuplication() As Boolean

        ' Holds every running process whose name matches the target, whoever started it.
        Dim aProcList As Process()
        Dim sName As String

        'WelleRio does not allow duplicate applications to 
        'run on the same PC

        'Lets do it!

        sName = IO.Path.GetFileNameWithoutExtension(mstrApplication)
        ' GetProcessesByName expects a name without ".exe", which is why the extension is stripped
        ' here and why Main adds it only after this check.
        aProcList = System.Diagnostics.Process.GetProcessesByName(sName)

        'work out if there are any instance already open.
        '--------------------------------------------------

        If aProcList.Length > 0 Then
            ' Any one matching process is enough to block the launch.
            CheckAppDuplication = False
            MsgBox("Application is already running on this PC." & vbNewLine & vbNewLine & _
                    "Check Windows Task Manager for details if required.", vbExclamation, mstrMessageCaption)

        Else
            CheckAppDuplication = True

        End If

    End Function


    '=======================================================
    'CHECK THAT THE USER TABLE EXISTS BEFORE YOU OPEN IT
    '=======================================================

    Private Function CheckUserTable() As Boolean

        ' Kept as a separate wrapper, so the user check can be changed here without touching Main.
        Return CheckDatabaseUserTable()

    End Function
    '==========================================
    'Check the user of the Database directly.
    '==========================================

    Private Function CheckDatabaseUserTable() As Boolean

        Dim strSQL As String
        Dim rsTemp As DataSet = Nothing
        Dim bDetailsCorrect As Boolean = False
        Dim bPassword As Boolean
        Dim strUserPassword As String
        Dim strUserID As String
        Dim row As DataRow
        Dim strUserDisabled As String

        'Go to the users table and get the users ID.
        '------------------------------------------------

        strSQL = "SELECT * FROM mntUser WHERE mntUserName = '" & Replace(mstrUserName, "'", "''") & "'"
        ' Name quotes are doubled above, so a name like O'Neil becomes O''Neil inside the literal
        ' and stays part of the value.
        If GetDataSet(rsTemp, strSQL) = False Then
            MsgBox("Application cannot continue due to database connection problems.", vbCritical, mstrMessageCaption)
            ' A failed query ends here with False, after only the connection message; the
            ' credential messages below are not shown.
            bDetailsCorrect = False

        Else
            With rsTemp
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' Only the first matching row is used, even if several users share the
                        ' same name.
                        row = .Tables(0).Rows(0)
                        strUserID = row("mntUserID").ToString
                        strUserPassword = row("mntUserPassword").ToString
                        strUserDisabled = row("mntUserDisabled").ToString

                        'Check that the account is enabled.
                        '------------------------------------------------

                        If strUserDisabled = "1" Then
                            ' Only the exact text "1" counts as disabled; any other value,
                            ' including an empty one, is treated as enabled.
                            MsgBox("User account has been disabled.", vbExclamation, mstrMessageCaption)
                            bDetailsCorrect = False
                            Return bDetailsCorrect
                        End If

                        'Check that the password is correct.
                        '----------------------------------------

                        If strUserPassword = mstrPassword Then

                            'All details are correct, so set the knowledge 
                            'base for the current user.
                            '-------------------------------------------------

                            mstrUserId = strUserID
                            ' mstrUserId is set only on this path, which is why Main also tests it
                            ' for emptiness.
                            bDetailsCorrect = True
                            Return bDetailsCorrect

                        Else
                            ' Marks that the user was found, so the message below reports a wrong
                            ' password rather than an unknown user.
                            bPassword = True
                            bDetailsCorrect = False

                        End If

                    End If
                End If
            End With

            'Display a warning about incorrect details.

            If bPassword = True Then
                MsgBox("Incorrect password details entered.", vbExclamation, mstrMessageCaption)
            Else
                ' Reached when the query returns no table or no rows.
                MsgBox("Unrecognised user details entered.", vbExclamation, mstrMessageCaption)
            End If

            ' Runs only on the failure paths; the success and disabled branches return earlier.
            rsTemp.Dispose()
            rsTemp = Nothing

        End If

        Return bDetailsCorrect

    End Function

    Private Function PopulateConfigParameters() As Boolean

        'Version 1.2.

        Dim nThisLine As Integer = 1
        Dim strNodeName As String = Nothing
        Dim bDatabaseNode As Boolean = False
        ' Only used when the configuration gives no database path.
        Dim fDatabaseLocator As frmWelleRioLocateDatabase
        Dim bDataNode As Boolean = False
        Dim bUserNode As Boolean = False
        Dim strDataPath As String = ""
        Dim objXMLFile As XmlTextReader

        'Set the location of the configuration file.
        '----------------------------------------------

        mstrApplicationPath = Application.StartupPath & "\"
        'This is now the same path as the program.

        Try
            'Read the configuration file.
            '--------------------------------
            objXMLFile = New XmlTextReader(mstrApplicationPath & "welleRioConfiguration.xml")
            ' Stops the reader from resolving external resources referenced by the file.
            objXMLFile.XmlResolver = Nothing

            ' The first Read is what reaches the file, so a missing or unreadable file raises its
            ' exception inside this Try and the function returns False.
            objXMLFile.Read()

        Catch
            MsgBox("Could not load the welleRio configuration file." & vbNewLine & "Unable to proceed with the application.", _
                vbExclamation, mstrMessageCaption)

            Return False
        End Try

        With objXMLFile

            ' Skips whitespace-only nodes, so the Text case below sees only real element values.
            .WhitespaceHandling = WhitespaceHandling.None

            While .Read

                Select Case .NodeType

                    Case XmlNodeType.Element

                        Select Case .Name

                            ' The root element is matched and ignored, so it never becomes
                            ' strNodeName.
                            Case "NewDataSet"

                            Case "DatabaseParameters"

                                bDatabaseNode = True

                            Case Else

                                If .LineNumber <> 2 Then
                                    strNodeName = .Name
                                End If

                        End Select

                    ' A value is applied only inside DatabaseParameters, and only to the field
                    ' name most recently seen.
                    Case XmlNodeType.Text

                        If bDatabaseNode = True Then

                            If strNodeName = "DatabaseType" Then
                                ' Any other type string leaves mbAccessDatabase False, which
                                ' selects the SqlClient path.
                                If .Value.ToString = "Access" Then
                                    mbAccessDatabase = True
                                End If
                            End If

                            If strNodeName = "DatabasePath" Then
                                mstrDatabasePath = .Value.ToString
                            End If

                            If strNodeName = "DatabaseConnection" Then
                                mstrConn = .Value.ToString
                                mstrDatabaseProvider = mstrConn
                            End If

                            If strNodeName = "DatabaseSecurity" Then
                                mstrDatabasePassword = .Value.ToString
                            End If

                        End If

                    ' Closing DatabaseParameters stops later text nodes from overwriting the
                    ' database fields.
                    Case XmlNodeType.EndElement

                        Select Case .Name

                            Case "NewDataSet"

                            Case "DatabaseParameters"

                                bDatabaseNode = False

                        End Select

                End Select

            End While
        End With

        'Close the XML text reader after use.

        If Not objXMLFile Is Nothing Then
            ' Closing before the locator form opens releases the configuration file.
            objXMLFile.Close()
        End If

        '''''''''''''''''''''''''''''''''''''''''''
        ' Get location of the Database:
        '''''''''''''''''''''''''''''''''''''''''''

        If mstrDatabasePath = "" Then
            ' The locator dialog is expected to fill mstrDatabasePath; if it is still empty
            ' afterwards, start-up stops.
            fDatabaseLocator = New frmWelleRioLocateDatabase
            fDatabaseLocator.ShowDialog()
            fDatabaseLocator.Dispose()
            fDatabaseLocator = Nothing
            If mstrDatabasePath = "" Then
                Return False
            End If
        End If

        If mbAccessDatabase = True Then
            If mstrConn = "" Then
                ' Jet default when no connection value was configured; with path P this gives
                ' "Microsoft.Jet.OLEDB.4.0;Data source = P;".
                mstrConn = "Microsoft.Jet.OLEDB.4.0;"
            End If
            ' Ensures the separator, so a configured value without a trailing ";" does not run
            ' into "Data source".
            If Right(mstrConn, 1) <> ";" Then
                mstrConn = mstrConn & ";"
            End If
            mstrConn = mstrConn & "Data source = " & mstrDatabasePath & ";"
            If mstrDatabasePassword <> "" Then
                ' mstrDatabasePassword is replaced by the value GetDatabasePassword returns, and
                ' that value is what SaveNewConfigParameters later writes out.
                mstrDatabasePassword = GetDatabasePassword(mstrDatabasePassword)
                mstrConn = mstrConn & "Persist Security Info=False;" & _
                    "Jet OLEDB:Database Password=" & mstrDatabasePassword & ";"
            End If
        End If

        ' The result now depends only on the preferences step, which returns True in every case,
        ' including when its file is missing.
        PopulateConfigParameters = PopulatePersonalPreferences()

    End Function

    ''' <summary>
    ''' Fills objDS with the rows of strSQL through the connection type chosen by mbAccessDatabase;
    ''' it creates the DataSet when the caller passes Nothing, which is why the parameter is ByRef.
    ''' </summary>
    Public Function GetDataSet(ByRef objDS As DataSet, ByVal strSQL As String) As Boolean

        On Error GoTo ErrorHandler

        ' An empty query returns False, the Boolean default, and leaves objDS untouched.
        If strSQL = "" Then Exit Function

        If objDS Is Nothing Then
            objDS = New DataSet
        End If

        If mbAccessDatabase = True Then
            Dim objData As New OleDbDataAdapter(strSQL, mstrConn)
            Dim cbTemp As New OleDbCommandBuilder(objData)

            objData.Fill(objDS)
            objData.Dispose()
            objData = Nothing

        Else
            Dim objData As New SqlDataAdapter(strSQL, mstrConn)
            Dim cbTemp As New SqlCommandBuilder(objData)

            objData.Fill(objDS)
            objData.Dispose()
            objData = Nothing

        End If

        GetDataSet = True

        Exit Function

ErrorHandler:
        ' Any error in the connection, the query or the fill ends here as False, and the caller
        ' decides what to tell the user.
        GetDataSet = False

    End Function

    '=======================================
    'LOAD THE PERSONAL PREFERENCES
    '=======================================

    Private Function PopulatePersonalPreferences() As Boolean

        Dim strNodeName As String = Nothing
        Dim bGraphicNode As Boolean = False
        Dim bUserNode As Boolean = False
        Dim objXMLFile As XmlTextReader

        Try
            'Read the preferences file.
            '--------------------------------
            objXMLFile = New XmlTextReader(mstrApplicationPath & "welleRioPreferences.xml")
            objXMLFile.XmlResolver = Nothing

            objXMLFile.Read()

        Catch
            ' A missing preferences file is not an error, so the login simply starts with an empty
            ' username.
            Return True
        End Try

        With objXMLFile

            .WhitespaceHandling = WhitespaceHandling.None

            While .Read

                Select Case .NodeType

                    Case XmlNodeType.Element

                        Select Case .Name

                            Case "NewDataSet"

                            Case "GraphicParameters"

                                bGraphicNode = True

                            Case "UserParameters"

                                bUserNode = True

                            Case Else

                                If .LineNumber <> 2 Then
                                    strNodeName = .Name
                                End If

                        End Select

                    Case XmlNodeType.Text

                        ' Only the Username field inside UserParameters is read; the text of every
                        ' other element is passed over.
                        If bUserNode = True Then

                            Select Case strNodeName

                                Case "Username"

                                    mstrUserName = .Value

                            End Select

                        End If

                    Case XmlNodeType.EndElement

                        Select Case .Name

                            Case "NewDataSet"

                            Case "GraphicParameters"

                                bGraphicNode = False

                            Case "UserParameters"

                                bUserNode = False

                        End Select

                End Select

            End While
        End With

        'Close the XML text reader after use.

        If Not objXMLFile Is Nothing Then
            ' Closing releases the preferences file before the login dialog is shown.
            objXMLFile.Close()
        End If

        Return True

    End Function

    Public Function ServerDateTime() As DateTime

        ' Returns the local clock of this PC; no database or server is asked.
        Return DateTime.Now

    End Function

    'SAVE THE NEW CONFIGURATION PARAMETERS IN XML FORMAT
    '======================================================

    Public Function SaveNewConfigParameters() As Boolean

        Dim objConfigData As DataSet
        Dim objTable As DataTable
        Dim objRow As DataRow

        'Save the configuration file as an XML file.

        objConfigData = New DataSet
        ' Without a DataSetName, WriteXml uses the root element "NewDataSet", the same one
        ' PopulateConfigParameters matches and skips.
        objConfigData.Namespace = "WelleRioConfiguration"
        ' The table name becomes the element that PopulateConfigParameters treats as the start and
        ' end of the database fields.
        objTable = objConfigData.Tables.Add("DatabaseParameters")

        With objTable
            .Columns.Add("DatabaseType", Type.GetType("System.String"))
            .Columns.Add("DatabasePath", Type.GetType("System.String"))
            .Columns.Add("DatabaseConnection", Type.GetType("System.String"))
            .Columns.Add("DatabaseSecurity", Type.GetType("System.String"))
        End With

        objRow = objTable.NewRow

        ' Writes "Access" or "SQL"; on reading, only "Access" is checked, so any other value gives
        ' the SqlClient path.
        objRow("DatabaseType") = IIf(mbAccessDatabase = True, _
                                     "Access", "SQL")
        objRow("DatabasePath") = mstrDatabasePath
        ' Uses the raw provider value, not mstrConn, so the saved file does not pick up "Data
        ' source" and password parts that would be added again on the next start.
        objRow("DatabaseConnection") = mstrDatabaseProvider
        objRow("DatabaseSecurity") = mstrDatabasePassword

        objTable.Rows.Add(objRow)

        Try

            ' Overwrites the file read at start-up, with one row of four fields.
            objConfigData.WriteXml(mstrApplicationPath & "WelleRioConfiguration.xml")
            SaveNewConfigParameters = True

        Catch
            MsgBox("Unable to update configuration file with new database connection details.", _
                vbCritical, mstrMessageCaption)

            SaveNewConfigParameters = True

        End Try

        objConfigData = Nothing

    End Function

End Module
