' Loads one prjProject row, together with its parent programme's name and budget currency and its
' parent organisation's name, into private fields exposed as plain properties, and writes those
' fields back as an update or an insert. The expected order is Retrieve, then property edits, then
' Update with the same ID, or Add for a new row. Retrieve turns nulls and unparseable values into
' 0, Date.MinValue, sysNull or empty strings, and Update turns Date.MinValue back into database
' nulls. Update refuses to save when the stored modified date is later than RecordRetrievedDate,
' which Retrieve and a successful Update both set from the server time. With Option Strict Off,
' the Object results of the many IIf calls, often strings, can be assigned straight into Integer,
' Decimal and Date fields.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class Project

	'DataSet object for all welleRio related data that needs to be accessed via code
	Private dsProject As DataSet

    'local variable(s) to hold property value(s)
    Private mintProjectId As Integer 'local copy
    Private mstrProjectName As String 'local copy
    Private mstrProjectCode As String 'Local copy
    ''' <summary>
    ''' Boolean fields like this one become True in Retrieve only when the column's text is exactly
    ''' "1"; any other value, including a null, gives False.
    ''' </summary>
    Private mbProjectDisabled As Boolean 'Local copy
    Private mbProjectInitiative As Boolean 'Local copy
    ''' <summary>
    ''' Integer IDs and codes become 0 in Retrieve when the column is null or not numeric: a null
    ''' parent programme ID gives "" from ToString, IsNumeric("") is False, so the field is 0.
    ''' </summary>
    Private mintProjectParentProgID As Integer 'local copy
    Private mintProjectParentOrgID As Integer 'local copy
    ''' <summary>
    ''' These two names come only from the joined programme and organisation tables; Update never
    ''' writes them, so setting them through their properties changes nothing in the database.
    ''' </summary>
    Private mstrProjectParentProgName As String 'local copy
    Private mstrProjectParentOrgName As String 'local copy
    Private mintProjectStatus As Integer 'local copy
    ''' <summary>
    ''' No range is enforced here or in Update; whatever Decimal is set is written to the column as
    ''' given.
    ''' </summary>
    Private mdecProjectPercentComplete As Decimal 'local copy
    Private mintProjectManager As Integer 'local copy
    Private mintProjectDirector As Integer 'local copy
    Private mintProjectFunding As Integer 'local copy
    Private mstrProjectFundingDetails As String 'local copy
    Private mintProjectPhase As Integer 'local copy
    Private mbProjectSubProject As Boolean 'Local copy
    Private mintProjectParentProjectID As Integer 'Local copy
    ''' <summary>
    ''' Every date field uses Date.MinValue to mean no date: Retrieve sets it for a null or
    ''' unparseable column, and Update writes DBNull in its place.
    ''' </summary>
    Private mdatProjectStartDate As Date 'local copy
    Private mdatProjectTargetDate As Date 'local copy
    Private mdatProjectForecastDate As Date 'local copy
    Private mdatProjectActualCompDate As Date 'local copy
    Private mdatProjectAnticipatedStartDate As Date 'local copy
    Private mdatProjectAnticipatedCompDate As Date 'local copy
    ''' <summary>
    ''' Decimal amounts read from a null column are set to sysNull rather than 0, and Update writes
    ''' that Decimal value back as it is.
    ''' </summary>
    Private mdecProjectBudget As Decimal 'local copy
    Private mintProjectBudgetCurrency As Integer 'local copy
    ''' <summary>
    ''' Filled from the joined programme's prgProgBudgetCurrency; Update has no column assignment
    ''' for it, so it is only ever read from the database.
    ''' </summary>
    Private mintProjectParentProgCurrency As Integer 'local copy
    Private mdecProjectCostToDate As Decimal 'local copy
    ''' <summary>
    ''' Update stores this flag in its own column beside the cost to date; nothing in this class
    ''' changes the cost based on it.
    ''' </summary>
    Private mbProjectCostToDateOverride As Boolean 'Local copy
    Private mdecProjectCostExpected As Decimal 'local copy
    Private mdecProjectCostActual As Decimal 'local copy
    Private mdecProjectBenefitExpected As Decimal 'local copy
    Private mdecProjectBenefitActual As Decimal 'local copy
    Private mdecProjectEffortInitial As Decimal 'local copy
    Private mdecProjectEffortForecast As Decimal 'local copy
    Private mdecProjectEffortToDate As Decimal 'local copy
    Private mdecProjectEffortActual As Decimal 'local copy
    ''' <summary>
    ''' Background, Notes and Aim are trimmed by Retrieve and, for Access, set to a single space by
    ''' Update when empty, so an empty value survives a save and reload as empty.
    ''' </summary>
    Private mstrProjectBackground As String 'local copy
    Private mstrProjectNotes As String 'local copy
    Private mstrProjectAim As String 'local copy
    Private mstrProjectDependencyNotes As String 'local copy
    Private mbProjectPlan As Boolean 'local copy
    Private mstrProjectPlanFile As String 'Local copy
    Private mbProjectEssential As Boolean 'Local copy
    Private mstrProjectOverallRAG As String 'local copy
    Private mstrProjectTimescaleRAG As String 'local copy
    Private mstrProjectBudgetRAG As String 'local copy
    Private mstrProjectQualityRAG As String 'local copy
    Private mstrProjectPriorityFactor As String 'local copy
    Private mintProjectTechnicalFactor As Integer 'local copy
    Private mintProjectRiskFactor As Integer 'local copy
    Private mintProjectImportanceFactor As Integer 'local copy
    ''' <summary>
    ''' Baseline for the conflict check in Update; it stays Date.MinValue until Retrieve or a
    ''' successful Update sets it, so an object that was never retrieved cannot overwrite a row that
    ''' already has a modified date.
    ''' </summary>
    Private mdatRecordRetrievedDate As Date 'local copy
    ''' <summary>
    ''' Holds the stored modified date as read by Retrieve; Update does not copy this field into the
    ''' row but stamps the current server time instead.
    ''' </summary>
    Private mdatProjectModifiedDate As Date 'local copy
    ''' <summary>
    ''' Written into the row by Update and passed to the audit trail as the user making the change,
    ''' so callers must set it before saving.
    ''' </summary>
    Private mintProjectModifiedBy As Integer 'local copy

    ''' <summary>
    ''' Set by Retrieve from the row and by Add from the generated key; Update finds the row from
    ''' its intRefNumber argument, so changing this property alone does not change which record is
    ''' saved.
    ''' </summary>
    Public Property ProjectId() As Integer
        Get
            ProjectId = mintProjectId
        End Get
        Set(ByVal Value As Integer)
            mintProjectId = Value
        End Set
    End Property

    Public Property ProjectName() As String
        Get
            ProjectName = mstrProjectName
        End Get
        Set(ByVal Value As String)
            mstrProjectName = Value
        End Set
    End Property

    Public Property ProjectCode() As String
        Get
            ProjectCode = mstrProjectCode
        End Get
        Set(ByVal Value As String)
            mstrProjectCode = Value
        End Set
    End Property

    Public Property ProjectStatus() As Integer
        Get
            ProjectStatus = mintProjectStatus
        End Get
        Set(ByVal Value As Integer)
            mintProjectStatus = Value
        End Set
    End Property

    Public Property ProjectDisabled() As Boolean
        Get
            ProjectDisabled = mbProjectDisabled
        End Get
        Set(ByVal Value As Boolean)
            mbProjectDisabled = Value
        End Set
    End Property

    Public Property ProjectInitiative() As Boolean
        Get
            ProjectInitiative = mbProjectInitiative
        End Get
        Set(ByVal Value As Boolean)
            mbProjectInitiative = Value
        End Set
    End Property

    Public Property ProjectParentProgID() As Integer
        Get
            ProjectParentProgID = mintProjectParentProgID
        End Get
        Set(ByVal Value As Integer)
            mintProjectParentProgID = Value
        End Set
    End Property

    Public Property ProjectParentOrgID() As Integer
        Get
            ProjectParentOrgID = mintProjectParentOrgID
        End Get
        Set(ByVal Value As Integer)
            mintProjectParentOrgID = Value
        End Set
    End Property

    Public Property ProjectParentProgName() As String
        Get
            ProjectParentProgName = mstrProjectParentProgName
        End Get
        Set(ByVal Value As String)
            mstrProjectParentProgName = Value
        End Set
    End Property

    Public Property ProjectParentOrgName() As String
        Get
            ProjectParentOrgName = mstrProjectParentOrgName
        End Get
        Set(ByVal Value As String)
            mstrProjectParentOrgName = Value
        End Set
    End Property

    Public Property ProjectSubProject() As Boolean
        Get
            ProjectSubProject = mbProjectSubProject
        End Get
        Set(ByVal Value As Boolean)
            mbProjectSubProject = Value
        End Set
    End Property

    Public Property ProjectParentProjectID() As Integer
        Get
            ProjectParentProjectID = mintProjectParentProjectID
        End Get
        Set(ByVal Value As Integer)
            mintProjectParentProjectID = Value
        End Set
    End Property

    Public Property ProjectPercentComplete() As Decimal
        Get
            ProjectPercentComplete = mdecProjectPercentComplete
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectPercentComplete = Value
        End Set
    End Property

    Public Property ProjectManager() As Integer
        Get
            ProjectManager = mintProjectManager
        End Get
        Set(ByVal Value As Integer)
            mintProjectManager = Value
        End Set
    End Property

    Public Property ProjectDirector() As Integer
        Get
            ProjectDirector = mintProjectDirector
        End Get
        Set(ByVal Value As Integer)
            mintProjectDirector = Value
        End Set
    End Property

    Public Property ProjectFunding() As Integer
        Get
            ProjectFunding = mintProjectFunding
        End Get
        Set(ByVal Value As Integer)
            mintProjectFunding = Value
        End Set
    End Property

    Public Property ProjectFundingDetails() As String
        Get
            ProjectFundingDetails = mstrProjectFundingDetails
        End Get
        Set(ByVal Value As String)
            mstrProjectFundingDetails = Value
        End Set
    End Property

    Public Property ProjectPhase() As Integer
        Get
            ProjectPhase = mintProjectPhase
        End Get
        Set(ByVal Value As Integer)
            mintProjectPhase = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting any date property to Date.MinValue clears that column to null on the next Update.
    ''' </summary>
    Public Property ProjectStartDate() As Date
        Get
            ProjectStartDate = mdatProjectStartDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectStartDate = Value
        End Set
    End Property

    Public Property ProjectTargetDate() As Date
        Get
            ProjectTargetDate = mdatProjectTargetDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectTargetDate = Value
        End Set
    End Property

    Public Property ProjectForecastDate() As Date
        Get
            ProjectForecastDate = mdatProjectForecastDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectForecastDate = Value
        End Set
    End Property

    Public Property ProjectActualCompDate() As Date
        Get
            ProjectActualCompDate = mdatProjectActualCompDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectActualCompDate = Value
        End Set
    End Property

    Public Property ProjectAnticipatedStartDate() As Date
        Get
            ProjectAnticipatedStartDate = mdatProjectAnticipatedStartDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectAnticipatedStartDate = Value
        End Set
    End Property

    Public Property ProjectAnticipatedCompDate() As Date
        Get
            ProjectAnticipatedCompDate = mdatProjectAnticipatedCompDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectAnticipatedCompDate = Value
        End Set
    End Property

    Public Property ProjectBudget() As Decimal
        Get
            ProjectBudget = mdecProjectBudget
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectBudget = Value
        End Set
    End Property

    Public Property ProjectBudgetCurrency() As Integer
        Get
            ProjectBudgetCurrency = mintProjectBudgetCurrency
        End Get
        Set(ByVal Value As Integer)
            mintProjectBudgetCurrency = Value
        End Set
    End Property

    Public Property ProjectParentProgCurrency() As Integer
        Get
            ProjectParentProgCurrency = mintProjectParentProgCurrency
        End Get
        Set(ByVal Value As Integer)
            mintProjectParentProgCurrency = Value
        End Set
    End Property

    Public Property ProjectCostToDate() As Decimal
        Get
            ProjectCostToDate = mdecProjectCostToDate
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectCostToDate = Value
        End Set
    End Property

    Public Property ProjectCostToDateOverride() As Boolean
        Get
            ProjectCostToDateOverride = mbProjectCostToDateOverride
        End Get
        Set(ByVal Value As Boolean)
            mbProjectCostToDateOverride = Value
        End Set
    End Property

    Public Property ProjectCostExpected() As Decimal
        Get
            ProjectCostExpected = mdecProjectCostExpected
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectCostExpected = Value
        End Set
    End Property

    Public Property ProjectCostActual() As Decimal
        Get
            ProjectCostActual = mdecProjectCostActual
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectCostActual = Value
        End Set
    End Property

    Public Property ProjectBenefitExpected() As Decimal
        Get
            ProjectBenefitExpected = mdecProjectBenefitExpected
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectBenefitExpected = Value
        End Set
    End Property

    Public Property ProjectBenefitActual() As Decimal
        Get
            ProjectBenefitActual = mdecProjectBenefitActual
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectBenefitActual = Value
        End Set
    End Property

    Public Property ProjectEffortInitial() As Decimal
        Get
            ProjectEffortInitial = mdecProjectEffortInitial
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectEffortInitial = Value
        End Set
    End Property

    Public Property ProjectEffortForecast() As Decimal
        Get
            ProjectEffortForecast = mdecProjectEffortForecast
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectEffortForecast = Value
        End Set
    End Property

    Public Property ProjectEffortToDate() As Decimal
        Get
            ProjectEffortToDate = mdecProjectEffortToDate
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectEffortToDate = Value
        End Set
    End Property

    Public Property ProjectEffortActual() As Decimal
        Get
            ProjectEffortActual = mdecProjectEffortActual
        End Get
        Set(ByVal Value As Decimal)
            mdecProjectEffortActual = Value
        End Set
    End Property

    ''' <summary>
    ''' On Access, Update may replace an empty value with a single space, so this can read back as "
    ''' " after a save until the next Retrieve trims it.
    ''' </summary>
    Public Property ProjectBackground() As String
        Get
            ProjectBackground = mstrProjectBackground
        End Get
        Set(ByVal Value As String)
            mstrProjectBackground = Value
        End Set
    End Property

    Public Property ProjectNotes() As String
        Get
            ProjectNotes = mstrProjectNotes
        End Get
        Set(ByVal Value As String)
            mstrProjectNotes = Value
        End Set
    End Property

    Public Property ProjectAim() As String
        Get
            ProjectAim = mstrProjectAim
        End Get
        Set(ByVal Value As String)
            mstrProjectAim = Value
        End Set
    End Property

    Public Property ProjectDependencyNotes() As String
        Get
            ProjectDependencyNotes = mstrProjectDependencyNotes
        End Get
        Set(ByVal Value As String)
            mstrProjectDependencyNotes = Value
        End Set
    End Property

    Public Property ProjectPlan() As Boolean
        Get
            ProjectPlan = mbProjectPlan
        End Get
        Set(ByVal Value As Boolean)
            mbProjectPlan = Value
        End Set
    End Property

    Public Property ProjectPlanFile() As String
        Get
            ProjectPlanFile = mstrProjectPlanFile
        End Get
        Set(ByVal Value As String)
            mstrProjectPlanFile = Value
        End Set
    End Property

    Public Property ProjectEssential() As Boolean
        Get
            ProjectEssential = mbProjectEssential
        End Get
        Set(ByVal Value As Boolean)
            mbProjectEssential = Value
        End Set
    End Property

    Public Property ProjectOverallRAG() As String
        Get
            ProjectOverallRAG = mstrProjectOverallRAG
        End Get
        Set(ByVal Value As String)
            mstrProjectOverallRAG = Value
        End Set
    End Property

    Public Property ProjectTimescaleRAG() As String
        Get
            ProjectTimescaleRAG = mstrProjectTimescaleRAG
        End Get
        Set(ByVal Value As String)
            mstrProjectTimescaleRAG = Value
        End Set
    End Property

    Public Property ProjectBudgetRAG() As String
        Get
            ProjectBudgetRAG = mstrProjectBudgetRAG
        End Get
        Set(ByVal Value As String)
            mstrProjectBudgetRAG = Value
        End Set
    End Property

    Public Property ProjectQualityRAG() As String
        Get
            ProjectQualityRAG = mstrProjectQualityRAG
        End Get
        Set(ByVal Value As String)
            mstrProjectQualityRAG = Value
        End Set
    End Property

    Public Property ProjectPriorityFactor() As String
        Get
            ProjectPriorityFactor = mstrProjectPriorityFactor
        End Get
        Set(ByVal Value As String)
            mstrProjectPriorityFactor = Value
        End Set
    End Property

    Public Property ProjectRiskFactor() As Integer
        Get
            ProjectRiskFactor = mintProjectRiskFactor
        End Get
        Set(ByVal Value As Integer)
            mintProjectRiskFactor = Value
        End Set
    End Property

    Public Property ProjectImportanceFactor() As Integer
        Get
            ProjectImportanceFactor = mintProjectImportanceFactor
        End Get
        Set(ByVal Value As Integer)
            mintProjectImportanceFactor = Value
        End Set
    End Property

    Public Property ProjectTechnicalFactor() As Integer
        Get
            ProjectTechnicalFactor = mintProjectTechnicalFactor
        End Get
        Set(ByVal Value As Integer)
            mintProjectTechnicalFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Moving this value later than the stored modified date lets Update pass the conflict check
    ''' and overwrite edits saved by others since the last Retrieve.
    ''' </summary>
    Public Property RecordRetrievedDate() As Date
        Get
            RecordRetrievedDate = mdatRecordRetrievedDate
        End Get
        Set(ByVal Value As Date)
            mdatRecordRetrievedDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this has no effect on saves, because Update writes the server time into the column.
    ''' </summary>
    Public Property ProjectModifiedDate() As Date
        Get
            ProjectModifiedDate = mdatProjectModifiedDate
        End Get
        Set(ByVal Value As Date)
            mdatProjectModifiedDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class fills this from the current user; whatever value is here is saved and
    ''' audited.
    ''' </summary>
    Public Property ProjectModifiedBy() As Integer
        Get
            ProjectModifiedBy = mintProjectModifiedBy
        End Get
        Set(ByVal Value As Integer)
            mintProjectModifiedBy = Value
        End Set
    End Property

    ''' <summary>
    ''' No query runs here; the two values are only stored, and Update later picks the OleDb or
    ''' SqlClient classes from the Access flag and opens its connection from the string.
    ''' </summary>
    Sub New(ByVal AccessDatabase As Boolean, ByVal ConnectionString As String)
        'Run when the class is initially loaded,
        'this code sets module variables relating to the DB type and connection string
        mbAccessDatabase = AccessDatabase
        mstrConn = ConnectionString
    End Sub

    ''' <summary>
    ''' Returns True only when the query yields a row; a missing ID returns False with no error,
    ''' while a failed server-time fetch or any runtime error goes to ErrorTrap, which returns False
    ''' and calls ExceptionHandler.
    ''' </summary>
    Public Function Retrieve(ByVal intRefNumber As Integer, Optional ByVal bRetrieveChildren As Boolean = False) As Boolean

        On Error GoTo ErrorTrap

        Dim dsProject As New DataSet
        Dim strSQL As String
        Dim blnRecordRetrieved As Boolean

        'Date / Time from server which is used to specify
        'when the record was last retrieved
        If RetrieveCurrentServerDateTime() = False Then
            ' Aborting here happens before the query, so no field is changed.
            GoTo ErrorTrap
        End If

        blnRecordRetrieved = False

        ' The left outer joins keep a project that has no parent programme or organisation; the
        ' joined name and currency columns then come back null and become empty strings or 0
        ' below.
        strSQL = "SELECT p.*, pg.prgProgrammeName,pg.prgProgBudgetCurrency, o.orgOrganisationName FROM (prjProject p LEFT OUTER JOIN prgProgramme pg ON p.prjProjectParentProgID = pg.prgProgrammeId)  LEFT OUTER JOIN orgOrganisation o ON p.prjProjectParentOrgID = o.orgOrganisationID WHERE p.prjProjectId = " & CStr(intRefNumber)

        ' The table name passed here must match the one indexed below; if the DataSet held a table
        ' under another name, the lookup would return Nothing and the Rows access would raise,
        ' ending in ErrorTrap.
        Call RetrieveDataSet(dsProject, strSQL, "prjProject")

        'Set object properties from those retrieved
        'We have just one record...
        If dsProject.Tables.Count > 0 Then
            ' Only the first row is used; the WHERE on prjProjectId is what limits the result to
            ' the one project.
            If dsProject.Tables("prjProject").Rows.Count > 0 Then
                With dsProject.Tables("prjProject").Rows(0)

                    mintProjectId = .Item("prjProjectId")
                    mstrProjectName = .Item("prjProjectName").ToString
                    mstrProjectCode = .Item("prjProjectCode").ToString
                    ' A stored numeric 1 has the text "1" and gives True; a null gives "" and so
                    ' False.
                    mbProjectDisabled = IIf(.Item("prjProjectDisabled").ToString = "1", True, False)
                    mbProjectInitiative = IIf(.Item("prjProjectInitiative").ToString = "1", True, False)
                    ' IIf evaluates both branches before choosing, so ToString always runs; the
                    ' chosen string, for example "17", is converted to 17 on assignment, while a
                    ' null gives "" which fails IsNumeric and yields 0.
                    mintProjectParentProgID = IIf(IsNumeric(.Item("prjProjectParentProgID").ToString), .Item("prjProjectParentProgID").ToString, 0)
                    mintProjectParentOrgID = IIf(IsNumeric(.Item("prjProjectParentOrgID").ToString), .Item("prjProjectParentOrgID").ToString, 0)
                    mstrProjectParentProgName = .Item("prgProgrammeName").ToString
                    mstrProjectParentOrgName = .Item("orgOrganisationName").ToString
                    mbProjectSubProject = IIf(.Item("prjProjectSubProject").ToString = "1", True, False)
                    mintProjectParentProjectID = IIf(IsNumeric(.Item("prjProjectParentProjectID").ToString), .Item("prjProjectParentProjectID").ToString, 0)
                    mintProjectStatus = IIf(IsNumeric(.Item("prjProjectStatus").ToString), .Item("prjProjectStatus").ToString, 0)
                    mdecProjectPercentComplete = IIf(IsNumeric(.Item("prjProjectPercentComplete").ToString), .Item("prjProjectPercentComplete").ToString, 0)
                    mintProjectManager = IIf(IsNumeric(.Item("prjProjectManager").ToString), .Item("prjProjectManager").ToString, 0)
                    mintProjectDirector = IIf(IsNumeric(.Item("prjProjectDirector").ToString), .Item("prjProjectDirector").ToString, 0)
                    mintProjectFunding = IIf(IsNumeric(.Item("prjProjectFunding").ToString), .Item("prjProjectFunding").ToString, 0)
                    mstrProjectFundingDetails = .Item("prjProjectFundingDetails").ToString
                    mintProjectPhase = IIf(IsNumeric(.Item("prjProjectPhase").ToString), .Item("prjProjectPhase").ToString, 0)
                    ' IsDate is tested on the text form and that text is then converted back to
                    ' Date, so the value passes through the current culture's date format; a null
                    ' gives "" and thus Date.MinValue.
                    mdatProjectStartDate = IIf(IsDate(.Item("prjProjectStartDate").ToString), .Item("prjProjectStartDate").ToString, Date.MinValue)
                    mdatProjectTargetDate = IIf(IsDate(.Item("prjProjectTargetDate").ToString), .Item("prjProjectTargetDate").ToString, Date.MinValue)
                    mdatProjectForecastDate = IIf(IsDate(.Item("prjProjectForecastDate").ToString), .Item("prjProjectForecastDate").ToString, Date.MinValue)
                    mdatProjectActualCompDate = IIf(IsDate(.Item("prjProjectActualCompDate").ToString), .Item("prjProjectActualCompDate").ToString, Date.MinValue)
                    mdatProjectAnticipatedStartDate = IIf(IsDate(.Item("prjProjectAnticipatedStartDate").ToString), .Item("prjProjectAnticipatedStartDate").ToString, Date.MinValue)
                    mdatProjectAnticipatedCompDate = IIf(IsDate(.Item("prjProjectAnticipatedCompDate").ToString), .Item("prjProjectAnticipatedCompDate").ToString, Date.MinValue)
                    ' Amounts are tested with IsDBNull rather than IsNumeric, so a null becomes
                    ' sysNull, and a non-null value that cannot convert to Decimal raises and
                    ' sends control to ErrorTrap.
                    mdecProjectBudget = IIf(IsDBNull(.Item("prjProjectBudget")), sysNull, .Item("prjProjectBudget").ToString)
                    ' IsNumeric is applied to the column object itself here, not its text; DBNull
                    ' is not numeric, so a null currency gives 0.
                    mintProjectBudgetCurrency = IIf(IsNumeric(.Item("prjProjectBudgetCurrency")), .Item("prjProjectBudgetCurrency").ToString, 0)
                    ' Comes from the programme join, so a project with no parent programme gets 0.
                    mintProjectParentProgCurrency = IIf(IsNumeric(.Item("prgProgBudgetCurrency")), .Item("prgProgBudgetCurrency").ToString, 0)
                    mdecProjectCostToDate = IIf(IsDBNull(.Item("prjProjectCostToDate")), sysNull, .Item("prjProjectCostToDate").ToString)
                    mbProjectCostToDateOverride = IIf(.Item("prjProjectCostToDateOverride").ToString = "1", True, False)
                    mdecProjectCostExpected = IIf(IsDBNull(.Item("prjProjectCostExpected")), sysNull, .Item("prjProjectCostExpected").ToString)
                    mdecProjectCostActual = IIf(IsDBNull(.Item("prjProjectCostActual")), sysNull, .Item("prjProjectCostActual").ToString)
                    mdecProjectBenefitExpected = IIf(IsDBNull(.Item("prjProjectBenefitExpected")), sysNull, .Item("prjProjectBenefitExpected").ToString)
                    mdecProjectBenefitActual = IIf(IsDBNull(.Item("prjProjectBenefitActual")), sysNull, .Item("prjProjectBenefitActual").ToString)
                    mdecProjectEffortInitial = IIf(IsDBNull(.Item("prjProjectEffortInitial")), sysNull, .Item("prjProjectEffortInitial").ToString)
                    mdecProjectEffortForecast = IIf(IsDBNull(.Item("prjProjectEffortForecast")), sysNull, .Item("prjProjectEffortForecast").ToString)
                    mdecProjectEffortToDate = IIf(IsDBNull(.Item("prjProjectEffortToDate")), sysNull, .Item("prjProjectEffortToDate").ToString)
                    mdecProjectEffortActual = IIf(IsDBNull(.Item("prjProjectEffortActual")), sysNull, .Item("prjProjectEffortActual").ToString)
                    ' Trim undoes the single space that Update stores for empty text on Access,
                    ' and also strips leading or trailing blanks from real text.
                    mstrProjectBackground = Trim(.Item("prjProjectBackground").ToString)
                    mstrProjectNotes = Trim(.Item("prjProjectNotes").ToString)
                    mstrProjectAim = Trim(.Item("prjProjectAim").ToString)
                    mstrProjectDependencyNotes = Trim(.Item("prjProjectDependencyNotes").ToString)
                    mbProjectPlan = IIf(.Item("prjProjectPlan").ToString = "1", True, False)
                    mstrProjectPlanFile = .Item("prjProjectPlanFile").ToString
                    mstrProjectOverallRAG = .Item("prjProjectOverallRAG").ToString
                    mstrProjectTimescaleRAG = .Item("prjProjectTimescaleRAG").ToString
                    mstrProjectBudgetRAG = .Item("prjProjectBudgetRAG").ToString
                    mstrProjectQualityRAG = .Item("prjProjectQualityRAG").ToString
                    mstrProjectPriorityFactor = .Item("prjProjectPriorityFactor").ToString
                    mbProjectEssential = IIf(.Item("prjProjectEssential").ToString = "1", True, False)
                    mintProjectTechnicalFactor = IIf(IsNumeric(.Item("prjProjectTechnicalFactor").ToString), .Item("prjProjectTechnicalFactor").ToString, 0)
                    mintProjectImportanceFactor = IIf(IsNumeric(.Item("prjProjectImportanceFactor").ToString), .Item("prjProjectImportanceFactor").ToString, 0)
                    mintProjectRiskFactor = IIf(IsNumeric(.Item("prjProjectRiskFactor").ToString), .Item("prjProjectRiskFactor").ToString, 0)

                    'Stores the timestamp of the record
                    mdatRecordRetrievedDate = datServerDateTime

                    ' Kept for display through the property; the conflict check in Update re-reads
                    ' the column from the database rather than using this field.
                    mdatProjectModifiedDate = IIf(IsDate(.Item("prjProjectModifiedDate").ToString), .Item("prjProjectModifiedDate").ToString, Date.MinValue)
                    mintProjectModifiedBy = IIf(IsNumeric(.Item("prjProjectModifiedBy").ToString), .Item("prjProjectModifiedBy").ToString, 0)

                End With
                ' Set only after every assignment above has run; an error in any conversion jumps
                ' to ErrorTrap, leaving the fields assigned before it with new values and the rest
                ' with old ones.
                blnRecordRetrieved = True
            End If
        End If 'records in the dataset

        dsProject.Dispose()
        dsProject = Nothing

        ' Returning here keeps the success path from falling through into ErrorTrap.
        Return blnRecordRetrieved

' Reached by the GoTo after a server-time failure or through On Error from any line above.
ErrorTrap:
        'An error has occurred in the function
        'Handle it in the standard way
        Retrieve = False
        ' Called while the Err object still holds the error that brought control here.
        Call ExceptionHandler()

    End Function

    ''' <summary>
    ''' Saves all fields into the row with the given ID, or inserts a new row when bNewItem is True,
    ''' and returns True only after the adapter update completes. A zero ID without bNewItem, a
    ''' missing row, or a row modified since RecordRetrievedDate each return False without raising;
    ''' the last also shows a message box. A successful save adds an audit entry.
    ''' </summary>
    Public Function Update(ByVal intRefNumber As Integer, Optional ByVal bNewItem As Boolean = False) As Boolean

        On Error GoTo ErrorTrap

        Dim da As OleDbDataAdapter = Nothing
        Dim cb As OleDbCommandBuilder = Nothing
        Dim objSqlDa As SqlClient.SqlDataAdapter = Nothing
        Dim objSqlCb As SqlClient.SqlCommandBuilder = Nothing
        ' Starts at Date.MinValue so that a row with no stored modified date, such as a freshly
        ' added row, always passes the conflict check.
        Dim datTimeStamp As Date = Date.MinValue
        Dim rowCurrent As DataRow
        Dim dsProject As New DataSet
        Dim strSQL As String
        Dim strAuditSummary As String
        Dim strAuditFlag As String
        Dim blnRecordUpdated As Boolean

        blnRecordUpdated = False

        'Date / Time from server which is used to specify
        'when the record was last retrieved
        If RetrieveCurrentServerDateTime() = False Then
            GoTo ErrorTrap
        End If

        ' Leaves with the function's default result of False and no database access; the server
        ' time has already been fetched at this point.
        If intRefNumber = 0 And bNewItem = False Then
            'NO reference ID has been supplied
            Exit Function
        End If

        ' For a new item, WHERE 1=0 returns no rows but the full column schema, which NewRow needs
        ' and from which the command builder generates the INSERT.
        strSQL = IIf(bNewItem = True, "SELECT * FROM prjProject WHERE 1=0", "SELECT * FROM prjProject p WHERE p.prjProjectId = " & CStr(intRefNumber))

        ' The command builder is attached to the adapter before Update runs so it can supply
        ' INSERT and UPDATE commands from this SELECT; Fill opens and closes the connection
        ' itself, and the same connection object is closed again after saving.
        If mbAccessDatabase = True Then
            cnOleDB = New OleDbConnection(mstrConn)
            da = New OleDbDataAdapter(strSQL, cnOleDB)
            cb = New OleDbCommandBuilder(da)
            da.Fill(dsProject, "prjProject")
        Else
            ' Same sequence with SqlClient classes; the Access flag decides which adapter gets
            ' created, and only that one is used below.
            cnSQL = New SqlClient.SqlConnection(mstrConn)
            objSqlDa = New SqlClient.SqlDataAdapter(strSQL, cnSQL)
            objSqlCb = New SqlClient.SqlCommandBuilder(objSqlDa)
            objSqlDa.Fill(dsProject, "prjProject")
        End If

        'Set object properties from those retrieved
        '-------------------------------------------
        'We will always have one row in the dataset
        If dsProject.Tables.Count > 0 Then
            'New project record required - insert a blank row in the DB table
            If bNewItem = True Then

                ' The new row starts with every column DBNull, so the modified date check below
                ' finds no date.
                rowCurrent = dsProject.Tables("prjProject").NewRow

                ' And then add the new row to the collection.
                dsProject.Tables("prjProject").Rows.Add(rowCurrent)

            End If

            ' For an existing ID with no matching row this is 0, which skips the save and the
            ' audit entry and returns False.
            If dsProject.Tables("prjProject").Rows.Count > 0 Then

                'Now we check the time the record was last modified to see if we can overwrite
                With dsProject.Tables("prjProject").Rows(0)
                    ' IsDate on the raw value treats DBNull as no date, leaving datTimeStamp at
                    ' Date.MinValue.
                    If IsDate(.Item("prjProjectModifiedDate")) Then
                        datTimeStamp = .Item("prjProjectModifiedDate")
                    End If

                    ' Example: Retrieve ran at 10:00 and another user saved at 10:05, so 10:05 >
                    ' 10:00 and the save is refused; an object never retrieved has Date.MinValue
                    ' and is refused for any dated row.
                    If datTimeStamp > mdatRecordRetrievedDate Then
                        'Danger Will Robinson - record has already been modified by another
                        'user during this edit
                        MsgBox("Current record has been modified by another user. Please re-apply changes then re-save record.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Lornero welleRio")
                        ' Leaves with Update still False, so no database write and no audit entry
                        ' happen.
                        Exit Function
                    Else

                        'Copy the property values into the row
                        .Item("prjProjectName") = mstrProjectName
                        ' Every column is overwritten from the fields, not just the ones a caller
                        ' changed, so any property left at its default is saved as that default.
                        .Item("prjProjectCode") = mstrProjectCode
                        .Item("prjProjectDisabled") = mbProjectDisabled
                        .Item("prjProjectInitiative") = mbProjectInitiative
                        .Item("prjProjectParentProgID") = mintProjectParentProgID
                        .Item("prjProjectParentOrgID") = mintProjectParentOrgID
                        .Item("prjProjectParentProjectID") = mintProjectParentProjectID
                        .Item("prjProjectSubProject") = mbProjectSubProject
                        .Item("prjProjectStatus") = mintProjectStatus
                        .Item("prjProjectPercentComplete") = mdecProjectPercentComplete
                        .Item("prjProjectManager") = mintProjectManager
                        .Item("prjProjectDirector") = mintProjectDirector
                        .Item("prjProjectFunding") = mintProjectFunding
                        .Item("prjProjectFundingDetails") = mstrProjectFundingDetails
                        .Item("prjProjectPhase") = mintProjectPhase
                        ' IIf yields an Object here, so the column receives either DBNull or the
                        ' Date, mirroring Retrieve's mapping of null dates to Date.MinValue.
                        .Item("prjProjectStartDate") = IIf(mdatProjectStartDate = Date.MinValue, DBNull.Value, mdatProjectStartDate)
                        .Item("prjProjectTargetDate") = IIf(mdatProjectTargetDate = Date.MinValue, DBNull.Value, mdatProjectTargetDate)
                        .Item("prjProjectForecastDate") = IIf(mdatProjectForecastDate = Date.MinValue, DBNull.Value, mdatProjectForecastDate)
                        .Item("prjProjectActualCompDate") = IIf(mdatProjectActualCompDate = Date.MinValue, DBNull.Value, mdatProjectActualCompDate)
                        .Item("prjProjectAnticipatedStartDate") = IIf(mdatProjectAnticipatedStartDate = Date.MinValue, DBNull.Value, mdatProjectAnticipatedStartDate)
                        .Item("prjProjectAnticipatedCompDate") = IIf(mdatProjectAnticipatedCompDate = Date.MinValue, DBNull.Value, mdatProjectAnticipatedCompDate)
                        ' Amounts are Decimal fields, so these columns never receive DBNull from
                        ' here; an amount read as sysNull is written back as that Decimal value.
                        .Item("prjProjectBudget") = mdecProjectBudget
                        .Item("prjProjectBudgetCurrency") = mintProjectBudgetCurrency
                        .Item("prjProjectCostToDate") = mdecProjectCostToDate
                        .Item("prjProjectCostToDateOverride") = mbProjectCostToDateOverride
                        .Item("prjProjectCostExpected") = mdecProjectCostExpected
                        .Item("prjProjectCostActual") = mdecProjectCostActual
                        .Item("prjProjectBenefitExpected") = mdecProjectBenefitExpected
                        .Item("prjProjectBenefitActual") = mdecProjectBenefitActual
                        .Item("prjProjectEffortInitial") = mdecProjectEffortInitial
                        .Item("prjProjectEffortForecast") = mdecProjectEffortForecast
                        .Item("prjProjectEffortToDate") = mdecProjectEffortToDate
                        .Item("prjProjectEffortActual") = mdecProjectEffortActual
                        ' This changes the fields themselves, not only the row values, so after an
                        ' Access save the three properties return a single space instead of an
                        ' empty string.
                        If mbAccessDatabase = True Then
                            'No empty strings allowed in the ACCESS DB
                            'Space(1) is a single blank character
                            If mstrProjectBackground = vbNullString Then
                                ' VB string comparison treats Nothing and "" as equal to
                                ' vbNullString, so both are replaced.
                                mstrProjectBackground = Space(1)
                            End If
                            If mstrProjectNotes = vbNullString Then
                                mstrProjectNotes = Space(1)
                            End If
                            If mstrProjectAim = vbNullString Then
                                mstrProjectAim = Space(1)
                            End If
                        End If
                        .Item("prjProjectBackground") = mstrProjectBackground
                        .Item("prjProjectNotes") = mstrProjectNotes
                        .Item("prjProjectAim") = mstrProjectAim
                        .Item("prjProjectPlan") = mbProjectPlan
                        .Item("prjProjectDependencyNotes") = mstrProjectDependencyNotes
                        .Item("prjProjectPlanFile") = mstrProjectPlanFile
                        .Item("prjProjectEssential") = mbProjectEssential
                        .Item("prjProjectOverallRAG") = mstrProjectOverallRAG
                        .Item("prjProjectTimescaleRAG") = mstrProjectTimescaleRAG
                        .Item("prjProjectBudgetRAG") = mstrProjectBudgetRAG
                        .Item("prjProjectQualityRAG") = mstrProjectQualityRAG
                        .Item("prjProjectPriorityFactor") = mstrProjectPriorityFactor

                        .Item("prjProjectTechnicalFactor") = mintProjectTechnicalFactor
                        .Item("prjProjectRiskFactor") = mintProjectRiskFactor
                        .Item("prjProjectImportanceFactor") = mintProjectImportanceFactor

                        ' This server time becomes what other editors are checked against.
                        ' RecordRetrievedDate is moved forward to it once the save succeeds, so
                        ' a second Update on the same object is not refused.
                        .Item("prjProjectModifiedDate") = datServerDateTime
                        ' Together with the server time stamped above, this records who saved the
                        ' row; the same value goes to the audit trail below.
                        .Item("prjProjectModifiedBy") = mintProjectModifiedBy

                    End If 'record already modified by another user

                End With 'dataset

                ' The RowUpdated handler is attached only for inserts, the case where a generated
                ' key has to reach the row before it is read back below.
                If mbAccessDatabase = True Then
                    If bNewItem Then
                        AddHandler da.RowUpdated, New OleDb.OleDbRowUpdatedEventHandler(AddressOf OnRowUpdatedOleDBMainKey)
                    End If
                    ' Issues the generated INSERT or UPDATE; an error here jumps to ErrorTrap
                    ' before blnRecordUpdated is set, so the audit entry is skipped.
                    da.Update(dsProject, "prjProject")
                    cnOleDB.Close()
                    da.Dispose()
                    da = Nothing
                Else
                    If bNewItem = True Then
                        AddHandler objSqlDa.RowUpdated, New SqlRowUpdatedEventHandler(AddressOf OnRowUpdatedSQLMainKey)
                    End If
                    objSqlDa.Update(dsProject, "prjProject")
                    cnSQL.Close()
                    objSqlDa.Dispose()
                    objSqlDa = Nothing
                End If

                If bNewItem Then
                    'Reading the value from the dataset gives the new Primary Key value
                    mintProjectId = dsProject.Tables(0).Rows(0).Item("prjProjectId")
                    ' intRefNumber is passed ByVal, so this changes only the local copy used by
                    ' the audit call below; for Add it replaces the 0 with the new key.
                    intRefNumber = mintProjectId
                End If

                blnRecordUpdated = True
                mdatRecordRetrievedDate = datServerDateTime

            End If 'whether records exist in the recordset

        End If 'whether initial retrieval has worked ok

        dsProject.Dispose()
        dsProject = Nothing

        'Add an entry to the audit trail
        If bNewItem = True Then
            strAuditSummary = "New project / initiative created"
            strAuditFlag = "A"
        Else
            strAuditSummary = "Main project details updaded"
            strAuditFlag = "U"
        End If
        ' The entry uses the ID fixed above, the same server time stamped into the row and the
        ' ModifiedBy value, so it matches the saved row.
        If blnRecordUpdated Then Call UpdateAuditTrail("PRJ", intRefNumber, 0, 0, "prjProject", strAuditFlag, strAuditSummary, datServerDateTime, mintProjectModifiedBy)

        Update = blnRecordUpdated

        ' Exit Function keeps a successful run from falling through into ErrorTrap.
        Exit Function

' Reached on any runtime error; if the error comes from the audit call, the row has already been
' saved even though False is returned.
ErrorTrap:
        Update = False
        Call ExceptionHandler()

    End Function

    ''' <summary>
    ''' Inserts a new row from the current field values through Update's new-item path and returns
    ''' its result; on success ProjectId holds the generated key.
    ''' </summary>
    Public Function Add() As Boolean
        Return Update(0, True)
    End Function

End Class
