''' <summary>
''' Holds one programme record from the prgProgramme table as plain properties, and moves it to and
''' from the database over either an OleDb or a SqlClient connection, chosen by the flag passed to
''' the constructor. Retrieve loads a row by id. It turns nulls and unreadable text into 0, the
''' midnight date literal or sysNull, and stamps the object with datServerDateTime. Update first
''' refuses the save if the row's stored modified date is later than that stamp. Otherwise it writes
''' the properties back with a new stamp and adds an audit entry. Add creates a new row through
''' Update, so the properties should be filled before calling it.
''' </summary>
Public Class Programme

    Private mintProgrammeId As Integer
    Private mstrProgrammeName As String
    Private mstrProgrammeCode As String
    ''' <summary>
    ''' Retrieve sets the Boolean fields to True only when the column's text is exactly "1". Any
    ''' other value, including null, gives False.
    ''' </summary>
    Private mbProgDisabled As Boolean
    Private mintProgParentOrgID As Integer
    Private mstrProgParentOrgName As String

    Private mintProgrammeStatus As Integer
    Private mdecProgPercentComplete As Decimal
    Private mintProgrammeManager As Integer
    Private mintProgrammeDirector As Integer
    Private mintProgrammeFunding As Integer
    Private mstrProgFundingDetails As String
    Private mintProgPhases As Integer
    Private mbProgSubProgramme As Boolean
    Private mintProgParentProgID As Integer
    ''' <summary>
    ''' A date field equal to the midnight literal #12:00:00 AM# stands for "no date". Retrieve sets
    ''' it for null or unparseable columns, and Update writes it back as DBNull.
    ''' </summary>
    Private mdatProgStartDate As Date
    Private mdatProgTargetDate As Date
    Private mdatProgForecastDate As Date
    Private mdatProgActualCompDate As Date
    Private mdatProgAnticipatedStartDate As Date
    Private mdatProgAnticipatedCompDate As Date
    ''' <summary>
    ''' Retrieve sets the Decimal money and effort fields to sysNull when their column is null.
    ''' Update writes them back unchanged, with no DBNull mapping.
    ''' </summary>
    Private mdecProgBudget As Decimal
    Private mintProgBudgetCurrency As Integer
    Private mdecProgCostToDate As Decimal
    Private mdecProgCostExpected As Decimal
    Private mdecProgCostActual As Decimal
    Private mdecProgBenefitExpected As Decimal
    Private mdecProgBenefitActual As Decimal
    Private mdecProgEffort As Decimal
    Private mstrProgBackground As String
    Private mstrProgNotes As String
    Private mbProgEssential As Boolean
    Private mstrProgOverallRAG As String
    Private mstrProgTimescaleRAG As String
    Private mstrProgBudgetRAG As String
    Private mstrProgQualityRAG As String
    Private mstrProgPriorityFactor As String
    Private mintProgTechnicalFactor As Integer
    Private mintProgRiskFactor As Integer
    Private mintProgImportanceFactor As Integer
    ''' <summary>
    ''' Holds datServerDateTime as it was when Retrieve loaded the row, or when Update last saved
    ''' it. Update refuses to save if the stored modified date is later than this value.
    ''' </summary>
    Private mdatRecordRetrievedDate As Date
    Private mdatProgModifiedDate As Date
    Private mintProgModifiedBy As Integer

    ''' <summary>
    ''' Update does not read this property. The row to save is chosen by the id passed to Update.
    ''' Retrieve sets this property, and so does a successful Add.
    ''' </summary>
    Public Property ProgrammeId() As Integer
        Get
            Return mintProgrammeId
        End Get
        Set(ByVal Value As Integer)
            mintProgrammeId = Value
        End Set
    End Property
    Public Property ProgrammeName() As String
        Get
            Return mstrProgrammeName
        End Get
        Set(ByVal Value As String)
            mstrProgrammeName = Value
        End Set
    End Property
    Public Property ProgrammeCode() As String
        Get
            Return mstrProgrammeCode
        End Get
        Set(ByVal Value As String)
            mstrProgrammeCode = Value
        End Set
    End Property
    Public Property ProgrammeStatus() As Integer
        Get
            Return mintProgrammeStatus
        End Get
        Set(ByVal Value As Integer)
            mintProgrammeStatus = Value
        End Set
    End Property
    Public Property ProgDisabled() As Boolean
        Get
            Return mbProgDisabled
        End Get
        Set(ByVal Value As Boolean)
            mbProgDisabled = Value
        End Set
    End Property

    Public Property ProgParentOrgID() As Integer
        Get
            Return mintProgParentOrgID
        End Get
        Set(ByVal Value As Integer)
            mintProgParentOrgID = Value
        End Set
    End Property
    Public Property ProgSubProgramme() As Boolean
        Get
            Return mbProgSubProgramme
        End Get
        Set(ByVal Value As Boolean)
            mbProgSubProgramme = Value
        End Set
    End Property
    Public Property ProgParentProgID() As Integer
        Get
            Return mintProgParentProgID
        End Get
        Set(ByVal Value As Integer)
            mintProgParentProgID = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by Retrieve from the joined organisation table. Update never writes it, so changing
    ''' it has no effect on the database.
    ''' </summary>
    Public Property ProgParentOrgName() As String
        Get
            Return mstrProgParentOrgName
        End Get
        Set(ByVal Value As String)
            mstrProgParentOrgName = Value
        End Set
    End Property
    Public Property ProgPercentComplete() As Decimal
        Get
            Return mdecProgPercentComplete
        End Get
        Set(ByVal Value As Decimal)
            mdecProgPercentComplete = Value
        End Set
    End Property
    Public Property ProgrammeManager() As Integer
        Get
            Return mintProgrammeManager
        End Get
        Set(ByVal Value As Integer)
            mintProgrammeManager = Value
        End Set
    End Property
    Public Property ProgrammeDirector() As Integer
        Get
            Return mintProgrammeDirector
        End Get
        Set(ByVal Value As Integer)
            mintProgrammeDirector = Value
        End Set
    End Property

    Public Property ProgrammeFunding() As Integer
        Get
            Return mintProgrammeFunding
        End Get
        Set(ByVal Value As Integer)
            mintProgrammeFunding = Value
        End Set
    End Property
    Public Property ProgFundingDetails() As String
        Get
            Return mstrProgFundingDetails
        End Get
        Set(ByVal Value As String)
            mstrProgFundingDetails = Value
        End Set
    End Property
    Public Property ProgPhases() As Integer
        Get
            Return mintProgPhases
        End Get
        Set(ByVal Value As Integer)
            mintProgPhases = Value
        End Set
    End Property
    Public Property ProgStartDate() As Date
        Get
            Return mdatProgStartDate
        End Get
        Set(ByVal Value As Date)
            mdatProgStartDate = Value
        End Set
    End Property
    Public Property ProgTargetDate() As Date
        Get
            Return mdatProgTargetDate
        End Get
        Set(ByVal Value As Date)
            mdatProgTargetDate = Value
        End Set
    End Property
    Public Property ProgForecastDate() As Date
        Get
            Return mdatProgForecastDate
        End Get
        Set(ByVal Value As Date)
            mdatProgForecastDate = Value
        End Set
    End Property
    Public Property ProgActualCompDate() As Date
        Get
            Return mdatProgActualCompDate
        End Get
        Set(ByVal Value As Date)
            mdatProgActualCompDate = Value
        End Set
    End Property
    Public Property ProgAnticipatedStartDate() As Date
        Get
            Return mdatProgAnticipatedStartDate
        End Get
        Set(ByVal Value As Date)
            mdatProgAnticipatedStartDate = Value
        End Set
    End Property
    Public Property ProgAnticipatedCompDate() As Date
        Get
            Return mdatProgAnticipatedCompDate
        End Get
        Set(ByVal Value As Date)
            mdatProgAnticipatedCompDate = Value
        End Set
    End Property
    Public Property ProgBudget() As Decimal
        Get
            Return mdecProgBudget
        End Get
        Set(ByVal Value As Decimal)
            mdecProgBudget = Value
        End Set
    End Property
    Public Property ProgBudgetCurrency() As Integer
        Get
            Return mintProgBudgetCurrency
        End Get
        Set(ByVal Value As Integer)
            mintProgBudgetCurrency = Value
        End Set
    End Property

    Public Property ProgCostToDate() As Decimal
        Get
            Return mdecProgCostToDate
        End Get
        Set(ByVal Value As Decimal)
            mdecProgCostToDate = Value
        End Set
    End Property
    Public Property ProgCostExpected() As Decimal
        Get
            Return mdecProgCostExpected
        End Get
        Set(ByVal Value As Decimal)
            mdecProgCostExpected = Value
        End Set
    End Property
    Public Property ProgCostActual() As Decimal
        Get
            Return mdecProgCostActual
        End Get
        Set(ByVal Value As Decimal)
            mdecProgCostActual = Value
        End Set
    End Property

    Public Property ProgBenefitExpected() As Decimal
        Get
            Return mdecProgBenefitExpected
        End Get
        Set(ByVal Value As Decimal)
            mdecProgBenefitExpected = Value
        End Set
    End Property
    Public Property ProgBenefitActual() As Decimal
        Get
            Return mdecProgBenefitActual
        End Get
        Set(ByVal Value As Decimal)
            mdecProgBenefitActual = Value
        End Set
    End Property
    Public Property ProgEffort() As Decimal
        Get
            Return mdecProgEffort
        End Get
        Set(ByVal Value As Decimal)
            mdecProgEffort = Value
        End Set
    End Property
    Public Property ProgBackground() As String
        Get
            Return mstrProgBackground
        End Get
        Set(ByVal Value As String)
            mstrProgBackground = Value
        End Set
    End Property
    Public Property ProgNotes() As String
        Get
            Return mstrProgNotes
        End Get
        Set(ByVal Value As String)
            mstrProgNotes = Value
        End Set
    End Property
    Public Property ProgEssential() As Boolean
        Get
            Return mbProgEssential
        End Get
        Set(ByVal Value As Boolean)
            mbProgEssential = Value
        End Set
    End Property
    Public Property ProgOverallRAG() As String
        Get
            Return mstrProgOverallRAG
        End Get
        Set(ByVal Value As String)
            mstrProgOverallRAG = Value
        End Set
    End Property
    Public Property ProgTimescaleRAG() As String
        Get
            Return mstrProgTimescaleRAG
        End Get
        Set(ByVal Value As String)
            mstrProgTimescaleRAG = Value
        End Set
    End Property

    Public Property ProgBudgetRAG() As String
        Get
            Return mstrProgBudgetRAG
        End Get
        Set(ByVal Value As String)
            mstrProgBudgetRAG = Value
        End Set
    End Property
    Public Property ProgQualityRAG() As String
        Get
            Return mstrProgQualityRAG
        End Get
        Set(ByVal Value As String)
            mstrProgQualityRAG = Value
        End Set
    End Property
    Public Property ProgPriorityFactor() As String
        Get
            Return mstrProgPriorityFactor
        End Get
        Set(ByVal Value As String)
            mstrProgPriorityFactor = Value
        End Set
    End Property
    Public Property ProgRiskFactor() As Integer
        Get
            Return mintProgRiskFactor
        End Get
        Set(ByVal Value As Integer)
            mintProgRiskFactor = Value
        End Set
    End Property
    Public Property ProgImportanceFactor() As Integer
        Get
            Return mintProgImportanceFactor
        End Get
        Set(ByVal Value As Integer)
            mintProgImportanceFactor = Value
        End Set
    End Property

    Public Property ProgTechnicalFactor() As Integer
        Get
            Return mintProgTechnicalFactor
        End Get
        Set(ByVal Value As Integer)
            mintProgTechnicalFactor = Value
        End Set
    End Property
    ''' <summary>
    ''' Changing this value moves the conflict check in Update. An older value makes Update refuse
    ''' saves that follow a later change by anyone; a newer one lets them through.
    ''' </summary>
    Public Property RecordRetrievedDate() As Date
        Get
            Return mdatRecordRetrievedDate
        End Get
        Set(ByVal Value As Date)
            mdatRecordRetrievedDate = Value
        End Set
    End Property
    Public Property ProgModifiedDate() As Date
        Get
            Return mdatProgModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatProgModifiedDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Update writes this to prgProgModifiedBy and also passes it to the audit entry, so it should
    ''' be set before each save.
    ''' </summary>
    Public Property ProgModifiedBy() As Integer
        Get
            Return mintProgModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintProgModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag picks the data provider. True uses OleDb and False uses SqlClient. The connection
    ''' string is kept for every later Retrieve and Update call.
    ''' </summary>
    Public Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)

        MyBase.new()
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString

    End Sub

    ''' <summary>
    ''' Returns True only when a row with the given id was found and copied into the fields. If no
    ''' row matches, it returns False and the fields keep their previous values.
    ''' </summary>
    Public Function Retrieve(ByVal intRefNumber As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean

        ' Retrieve main programme details from the db given a specified
        ' programme id.

        On Error GoTo Err_Handler

        ' The join below is a left outer join, so a programme with no matching organisation is
        ' still returned, with a null organisation name.
        Dim dsMain As DataSet
        Dim drMain As DataRow
        Dim strSQL As String
        Dim bOK As Boolean

        dsMain = New DataSet

        bOK = False

        ' Called before the query so that datServerDateTime holds the time of this read, which is
        ' stored in mdatRecordRetrievedDate further down.
        RetrieveCurrentServerDateTime()

        strSQL = "SELECT p.*, o.OrgOrganisationName" & _
                 " FROM prgProgramme p " & _
                 " LEFT OUTER JOIN orgOrganisation o ON p.prgProgParentOrgId = o.orgOrganisationId" & _
                 " WHERE p.prgProgrammeId = " & intRefNumber

        ' RetrieveDataSet fills dsMain under the table name prgProgramme. Only the first table and
        ' its first row are used below.
        RetrieveDataSet(dsMain, strSQL, "prgProgramme")

        ' Both counts are checked because a failed or empty query leaves either no table or a
        ' table with no rows. In either case bOK stays False.
        If dsMain.Tables.Count > 0 Then
            If dsMain.Tables(0).Rows.Count > 0 Then

                ' Populate the attributes from the dataset
                drMain = dsMain.Tables(0).Rows(0)

                mintProgrammeId = drMain.Item("prgProgrammeId")
                mstrProgrammeName = drMain.Item("prgProgrammeName").ToString
                mstrProgrammeCode = drMain.Item("prgProgrammeCode").ToString
                mbProgDisabled = IIf(drMain.Item("prgProgDisabled").ToString = "1", True, False)
                ' Each field is read as text, so a DBNull becomes "" and fails IsNumeric, which
                ' gives 0. For example, a parent org id of 42 reads as "42", passes the test, and
                ' converts to 42. A null reads as "", which gives 0.
                mintProgParentOrgID = IIf(IsNumeric(drMain.Item("prgProgParentOrgID").ToString), drMain.Item("prgProgParentOrgID").ToString, 0)
                ' This is "" when the left join found no organisation, because DBNull.ToString
                ' gives an empty string.
                mstrProgParentOrgName = drMain.Item("orgOrganisationName").ToString
                mbProgSubProgramme = IIf(drMain.Item("prgProgSubProgramme").ToString = "1", True, False)
                mintProgParentProgID = IIf(IsNumeric(drMain.Item("prgProgParentProgID").ToString), drMain.Item("prgProgParentProgID").ToString, 0)
                mintProgrammeStatus = IIf(IsNumeric(drMain.Item("prgProgrammeStatus").ToString), drMain.Item("prgProgrammeStatus").ToString, 0)
                mdecProgPercentComplete = IIf(IsNumeric(drMain.Item("prgProgPercentComplete").ToString), drMain.Item("prgProgPercentComplete").ToString, 0)
                mintProgrammeManager = IIf(IsNumeric(drMain.Item("prgProgrammeManager").ToString), drMain.Item("prgProgrammeManager").ToString, 0)
                mintProgrammeDirector = IIf(IsNumeric(drMain.Item("prgProgrammeDirector").ToString), drMain.Item("prgProgrammeDirector").ToString, 0)
                mintProgrammeFunding = IIf(IsNumeric(drMain.Item("prgProgrammeFunding").ToString), drMain.Item("prgProgrammeFunding").ToString, 0)
                mstrProgFundingDetails = drMain.Item("prgProgFundingDetails").ToString
                mintProgPhases = IIf(IsNumeric(drMain.Item("prgProgPhases").ToString), drMain.Item("prgProgPhases").ToString, 0)
                ' Works like the numeric fields. A null or non-date value gives the midnight
                ' literal, and Update turns that literal back into DBNull when saving.
                mdatProgStartDate = IIf(IsDate(drMain.Item("prgProgStartDate").ToString), drMain.Item("prgProgStartDate").ToString, #12:00:00 AM#)
                mdatProgTargetDate = IIf(IsDate(drMain.Item("prgProgTargetDate").ToString), drMain.Item("prgProgTargetDate").ToString, #12:00:00 AM#)
                mdatProgForecastDate = IIf(IsDate(drMain.Item("prgProgForecastDate").ToString), drMain.Item("prgProgForecastDate").ToString, #12:00:00 AM#)
                mdatProgActualCompDate = IIf(IsDate(drMain.Item("prgProgActualCompDate").ToString), drMain.Item("prgProgActualCompDate").ToString, #12:00:00 AM#)
                mdatProgAnticipatedStartDate = IIf(IsDate(drMain.Item("prgProgAnticipatedStartDate").ToString), drMain.Item("prgProgAnticipatedStartDate").ToString, #12:00:00 AM#)
                mdatProgAnticipatedCompDate = IIf(IsDate(drMain.Item("prgProgAnticipatedCompDate").ToString), drMain.Item("prgProgAnticipatedCompDate").ToString, #12:00:00 AM#)
                ' The null test here is made on the raw column value, not its text. A null budget
                ' becomes sysNull, and anything else is its text converted to Decimal.
                mdecProgBudget = IIf(IsDBNull(drMain.Item("prgProgBudget")), sysNull, drMain.Item("prgProgBudget").ToString)
                mintProgBudgetCurrency = IIf(IsNumeric(drMain.Item("prgProgBudgetCurrency")), drMain.Item("prgProgBudgetCurrency").ToString, 0)
                mdecProgCostToDate = IIf(IsDBNull(drMain.Item("prgProgCostToDate")), sysNull, drMain.Item("prgProgCostToDate").ToString)
                mdecProgCostExpected = IIf(IsDBNull(drMain.Item("prgProgCostExpected")), sysNull, drMain.Item("prgProgCostExpected").ToString)
                mdecProgCostActual = IIf(IsDBNull(drMain.Item("prgProgCostActual")), sysNull, drMain.Item("prgProgCostActual").ToString)
                mdecProgBenefitExpected = IIf(IsDBNull(drMain.Item("prgProgBenefitExpected")), sysNull, drMain.Item("prgProgBenefitExpected").ToString)
                mdecProgBenefitActual = IIf(IsDBNull(drMain.Item("prgProgBenefitActual")), sysNull, drMain.Item("prgProgBenefitActual").ToString)
                mdecProgEffort = IIf(IsDBNull(drMain.Item("prgProgEffort")), sysNull, drMain.Item("prgProgEffort").ToString)
                ' Background and Notes are trimmed. A single space, which Update stores for empty
                ' text on Access, therefore reads back as an empty string.
                mstrProgBackground = Trim(drMain.Item("prgProgBackground").ToString)
                mstrProgNotes = Trim(drMain.Item("prgProgNotes").ToString)
                mstrProgOverallRAG = drMain.Item("prgProgOverallRAG").ToString
                mstrProgTimescaleRAG = drMain.Item("prgProgTimescaleRAG").ToString
                mstrProgBudgetRAG = drMain.Item("prgProgBudgetRAG").ToString
                mstrProgQualityRAG = drMain.Item("prgProgQualityRAG").ToString
                mstrProgPriorityFactor = drMain.Item("prgProgPriorityFactor").ToString
                mbProgEssential = IIf(drMain.Item("prgProgEssential").ToString = "1", True, False)
                mintProgTechnicalFactor = IIf(IsNumeric(drMain.Item("prgProgTechnicalFactor").ToString), drMain.Item("prgProgTechnicalFactor").ToString, 0)
                mintProgImportanceFactor = IIf(IsNumeric(drMain.Item("prgProgImportanceFactor").ToString), drMain.Item("prgProgImportanceFactor").ToString, 0)
                mintProgRiskFactor = IIf(IsNumeric(drMain.Item("prgProgRiskFactor").ToString), drMain.Item("prgProgRiskFactor").ToString, 0)

                ' This stamp is what Update compares with the row's prgProgModifiedDate to detect
                ' a save made by someone else since this read.
                mdatRecordRetrievedDate = datServerDateTime

                mdatProgModifiedDate = IIf(IsDate(drMain.Item("prgProgModifiedDate").ToString), drMain.Item("prgProgModifiedDate").ToString, #12:00:00 AM#)
                mintProgModifiedBy = IIf(IsNumeric(drMain.Item("prgProgModifiedBy").ToString), drMain.Item("prgProgModifiedBy").ToString, 0)

                ' Reached only when a row was copied, so this is the only path that returns True.
                drMain = Nothing
                bOK = True

            End If
        End If

        dsMain.Dispose()
        dsMain = Nothing

        Return bOK

        Exit Function

' Any runtime error jumps here. The result is set to False and ExceptionHandler is called, so
' callers only see a False return.
Err_Handler:

        Retrieve = False

        ExceptionHandler()

    End Function

    ''' <summary>
    ''' Saves the fields to the row with the given id, or inserts a new row when bNewItem is True.
    ''' It returns True only when the adapter update ran. It returns False for id 0 on an existing
    ''' item, for no matching row, for a detected conflict or after an error.
    ''' </summary>
    Public Function Update(ByVal intRefNumber As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean

        ' Update programme
        ' =================================

        On Error GoTo Err_Handler

        Dim dsMain As DataSet
        Dim drMain As DataRow
        Dim strSQL As String
        Dim daOleDB As System.Data.OleDb.OleDbDataAdapter
        Dim daSQL As System.Data.SqlClient.SqlDataAdapter
        Dim cbOleDB As System.Data.OleDb.OleDbCommandBuilder
        Dim cbSQL As System.Data.SqlClient.SqlCommandBuilder
        ' Starts at the midnight literal. If the row has no modified date, the conflict check
        ' compares this against the retrieval stamp, and it is not later than it.
        Dim dateLastModified As Date = #12:00:00 AM#
        Dim strAuditMessage As String, strAuditType As String
        Dim bOK As Boolean

        dsMain = New DataSet

        bOK = False

        ' Refreshes datServerDateTime, which becomes both the row's new prgProgModifiedDate and
        ' the audit time.
        RetrieveCurrentServerDateTime()

        ' Field ID cannot be zero
        If intRefNumber = 0 And bNewItem = False Then
            Return (bOK)
        End If

        ' Set up SQL according to whether is new record or updating
        ' an existing record.

        strSQL = IIf(bNewItem, "SELECT * FROM prgProgramme WHERE 1=0", "SELECT * FROM prgProgramme p" & _
                     " WHERE p.prgProgrammeId = " & intRefNumber)

        ' For a new item the query uses WHERE 1=0. It returns no rows but still brings the table's
        ' columns, which NewRow and the command builder need. The command builder creates the
        ' INSERT or UPDATE from that SELECT.
        If mbAccessDatabase Then

            cnOleDB = New System.Data.OleDb.OleDbConnection(mstrConn)
            daOleDB = New System.Data.OleDb.OleDbDataAdapter(strSQL, cnOleDB)
            cbOleDB = New System.Data.OleDb.OleDbCommandBuilder(daOleDB)

            daOleDB.Fill(dsMain, "prgProgramme")

        Else

            cnSQL = New System.Data.SqlClient.SqlConnection(mstrConn)
            daSQL = New System.Data.SqlClient.SqlDataAdapter(strSQL, cnSQL)
            cbSQL = New System.Data.SqlClient.SqlCommandBuilder(daSQL)

            daSQL.Fill(dsMain, "prgProgramme")

        End If


        ' Populate values
        If dsMain.Tables.Count > 0 Then

            ' For a new item, the blank row added here becomes row 0 and is the one filled below.
            If bNewItem Then

                ' Create a new row if necessary
                drMain = dsMain.Tables(0).NewRow

                dsMain.Tables(0).Rows.Add(drMain)

            End If

            ' For an existing id with no matching row, this test fails. Nothing is saved and bOK
            ' stays False.
            If dsMain.Tables(0).Rows.Count > 0 Then

                drMain = dsMain.Tables(0).Rows(0)

                ' On a new row this column is DBNull, IsDate fails, and dateLastModified keeps the
                ' midnight literal, so the check below does not block inserts.
                If IsDate(drMain.Item("prgProgModifiedDate")) Then dateLastModified = drMain.Item("prgProgModifiedDate")

                ' Example: Retrieve ran at 10:00, so mdatRecordRetrievedDate is 10:00. Another
                ' save since then stored 10:05. Because 10:05 is later than 10:00, the user is
                ' told and the function exits, returning False with nothing written.
                If dateLastModified > mdatRecordRetrievedDate Then
                    MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.Critical, "Lornero welleRio")
                    Exit Function
                End If

                ' Save details to db
                drMain.Item("prgProgrammeName") = mstrProgrammeName
                drMain.Item("prgProgrammeCode") = mstrProgrammeCode
                drMain.Item("prgProgDisabled") = mbProgDisabled
                drMain.Item("prgProgParentOrgID") = mintProgParentOrgID
                drMain.Item("prgProgParentProgID") = mintProgParentProgID
                drMain.Item("prgProgSubProgramme") = mbProgSubProgramme
                drMain.Item("prgProgrammeStatus") = mintProgrammeStatus
                drMain.Item("prgProgPercentComplete") = mdecProgPercentComplete
                drMain.Item("prgProgrammeManager") = mintProgrammeManager
                drMain.Item("prgProgrammeDirector") = mintProgrammeDirector
                drMain.Item("prgProgrammeFunding") = mintProgrammeFunding
                drMain.Item("prgProgFundingDetails") = mstrProgFundingDetails
                drMain.Item("prgProgPhases") = mintProgPhases
                ' Each empty-date marker from Retrieve is stored as DBNull. Any other date is
                ' stored as it is.
                drMain.Item("prgProgStartDate") = IIf(mdatProgStartDate = #12:00:00 AM#, DBNull.Value, mdatProgStartDate)
                drMain.Item("prgProgTargetDate") = IIf(mdatProgTargetDate = #12:00:00 AM#, DBNull.Value, mdatProgTargetDate)
                drMain.Item("prgProgForecastDate") = IIf(mdatProgForecastDate = #12:00:00 AM#, DBNull.Value, mdatProgForecastDate)
                drMain.Item("prgProgActualCompDate") = IIf(mdatProgActualCompDate = #12:00:00 AM#, DBNull.Value, mdatProgActualCompDate)
                drMain.Item("prgProgAnticipatedStartDate") = IIf(mdatProgAnticipatedStartDate = #12:00:00 AM#, DBNull.Value, mdatProgAnticipatedStartDate)
                drMain.Item("prgProgAnticipatedCompDate") = IIf(mdatProgAnticipatedCompDate = #12:00:00 AM#, DBNull.Value, mdatProgAnticipatedCompDate)
                drMain.Item("prgProgBudget") = mdecProgBudget
                drMain.Item("prgProgBudgetCurrency") = mintProgBudgetCurrency
                drMain.Item("prgProgCostToDate") = mdecProgCostToDate
                drMain.Item("prgProgCostExpected") = mdecProgCostExpected
                drMain.Item("prgProgCostActual") = mdecProgCostActual
                drMain.Item("prgProgBenefitExpected") = mdecProgBenefitExpected
                drMain.Item("prgProgBenefitActual") = mdecProgBenefitActual
                drMain.Item("prgProgEffort") = mdecProgEffort
                ' On Access only, empty Background and Notes become a single space. The object's
                ' own fields are changed too, so ProgBackground and ProgNotes return the space
                ' afterwards until the next Retrieve trims it.
                If mbAccessDatabase Then
                    If mstrProgBackground = "" Then
                        mstrProgBackground = Space(1)
                    End If
                    If mstrProgNotes = "" Then
                        mstrProgNotes = Space(1)
                    End If
                End If

                drMain.Item("prgProgBackground") = mstrProgBackground
                drMain.Item("prgProgNotes") = mstrProgNotes
                drMain.Item("prgProgEssential") = mbProgEssential
                drMain.Item("prgProgOverallRAG") = mstrProgOverallRAG
                drMain.Item("prgProgTimescaleRAG") = mstrProgTimescaleRAG
                drMain.Item("prgProgBudgetRAG") = mstrProgBudgetRAG
                drMain.Item("prgProgQualityRAG") = mstrProgQualityRAG
                drMain.Item("prgProgPriorityFactor") = mstrProgPriorityFactor
                drMain.Item("prgProgTechnicalFactor") = mintProgTechnicalFactor
                drMain.Item("prgProgRiskFactor") = mintProgRiskFactor
                drMain.Item("prgProgImportanceFactor") = mintProgImportanceFactor
                ' The stored modified date is always the server time of this save, never the
                ' ProgModifiedDate property.
                drMain.Item("prgProgModifiedDate") = datServerDateTime
                drMain.Item("prgProgModifiedBy") = mintProgModifiedBy

                drMain = Nothing

                ' A RowUpdated handler is attached only for inserts, before the adapter's Update
                ' runs. The new id is read from the row afterwards.
                If mbAccessDatabase Then

                    If bNewItem Then
                        AddHandler daOleDB.RowUpdated, AddressOf OnRowUpdatedOleDBMainKey
                    End If

                    ' The adapter runs the generated INSERT or UPDATE for the single changed row
                    ' in dsMain.
                    daOleDB.Update(dsMain, "prgProgramme")

                    cnOleDB.Close()
                    daOleDB.Dispose()
                    daOleDB = Nothing

                Else

                    If bNewItem Then
                        AddHandler daSQL.RowUpdated, AddressOf OnRowUpdatedSQLMainKey
                    End If

                    daSQL.Update(dsMain, "prgProgramme")

                    cnSQL.Close()
                    daSQL.Dispose()
                    daSQL = Nothing

                End If

                bOK = True
                ' The row now holds this save's stamp, so the next save of this object is checked
                ' against it rather than refused as another user's change.
                mdatRecordRetrievedDate = datServerDateTime

                ' Get IDENTITY value for new record
                If bNewItem Then

                    ' After the insert, row 0 holds prgProgrammeId. It is copied into the object
                    ' and into intRefNumber, so the audit entry below uses the new id rather than
                    ' 0.
                    mintProgrammeId = dsMain.Tables(0).Rows(0).Item("prgProgrammeId")
                    intRefNumber = mintProgrammeId

                End If

            End If

        End If

        ' This point is reached both after a save and when no row matched the id, and the audit
        ' entry below is written only after a save.
        dsMain.Dispose()
        dsMain = Nothing

        ' Update audit trail
        strAuditMessage = IIf(bNewItem, "New programme created", "Main programme details updaded")
        strAuditType = IIf(bNewItem, "A", "U")
        If bOK Then UpdateAuditTrail("PRG", intRefNumber, 0, 0, "prgProgramme", strAuditType, strAuditMessage, datServerDateTime, mintProgModifiedBy)

        Return (bOK)

        Exit Function

' Errors from the fill, the field writes or the adapter update land here. The result is False and
' no audit entry is written.
Err_Handler:

        Update = False

        ExceptionHandler()

    End Function

    ''' <summary>
    ''' Passes id 0 with bNewItem True. That skips the zero-id guard in Update, and on success
    ''' ProgrammeId holds the new id.
    ''' </summary>
    Public Function Add() As Boolean

        ' Create a new programme.
        ' ==========================================================
        Return Update(0, True)

    End Function

End Class
