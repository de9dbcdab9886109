-- welleRio database schema (SQL Server, T-SQL) for BeldeBex (001), WelleRioLogin (002) and DBLorneroWelleRio (003).
-- Creates every table the code reads or writes, then the single configuration row and the built-in administrator.

-- mntConfiguration: licence and version settings read at start-up (one row).
CREATE TABLE mntConfiguration (
    mntConfigurationId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    mntLicenceKey NVARCHAR(255) NULL,
    mntLicenceCompany NVARCHAR(255) NULL,
    mntDatabaseVersion NVARCHAR(20) NULL,
    mntSubProgProjects INT NULL
);

-- mntPersonnel: people; mntPersonId is read back with @@IDENTITY.
CREATE TABLE mntPersonnel (
    mntPersonId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    mntPersonSurname NVARCHAR(100) NULL,
    mntPersonForenames NVARCHAR(100) NULL,
    mntPersonReportInitials NVARCHAR(20) NULL,
    mntPersonTitle NVARCHAR(50) NULL,
    mntPersonAddress NTEXT NULL,
    mntPersonCompany NVARCHAR(255) NULL,
    mntPersonDepartment NVARCHAR(255) NULL,
    mntPersonEmail NVARCHAR(255) NULL,
    mntPersonExternal INT NULL,
    mntPersonFax NVARCHAR(50) NULL,
    mntPersonJobTitle NVARCHAR(255) NULL,
    mntPersonManagement INT NULL,
    mntPersonMobile NVARCHAR(50) NULL,
    mntPersonNotes NTEXT NULL,
    mntPersonRetired INT NULL,
    mntPersonTelHome NVARCHAR(50) NULL,
    mntPersonTelOffice NVARCHAR(50) NULL,
    mntPersonInternalRate MONEY NULL,
    mntPersonModifiedDate DATETIME NULL,
    mntPersonModifiedBy INT NULL
);

-- mntUser: login accounts; mntUserId equals the linked person's mntPersonId.
CREATE TABLE mntUser (
    mntUserId INT NOT NULL PRIMARY KEY,
    mntUserName NVARCHAR(50) NULL,
    mntUserDisplayName NVARCHAR(100) NULL,
    mntUserPassword NVARCHAR(50) NULL,
    mntUserAccess INT NULL,
    mntUserLevel INT NULL,
    mntUserDisabled INT NULL,
    mntUserModifiedDate DATETIME NULL,
    mntUserModifiedBy INT NULL
);

-- mntUserAccess: organisation / programme / project access rows of restricted users.
CREATE TABLE mntUserAccess (
    mntUserAccessId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    mntUserId INT NULL,
    mntUserAccessType NVARCHAR(10) NULL,
    mntUserAccessItemId INT NULL,
    mntUserAccessItemTable NVARCHAR(50) NULL,
    mntUserAccessLevel INT NULL,
    mntUserAccessLevelAll INT NULL
);

-- mntAuditTrail: one row per change.
CREATE TABLE mntAuditTrail (
    mntAuditTrailId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    mntAuditItemType NVARCHAR(20) NULL,
    mntAuditItemID INT NULL,
    mntAuditChildID INT NULL,
    mntAuditExtraID INT NULL,
    mntAuditTable NVARCHAR(100) NULL,
    mntAuditAction NVARCHAR(10) NULL,
    mntAuditDetails NTEXT NULL,
    mntAuditDateTime DATETIME NULL,
    mntAuditUserId INT NULL
);

-- orgOrganisation: organisation structure (read only here; root has orgParentOrgId 0).
CREATE TABLE orgOrganisation (
    orgOrganisationId INT NOT NULL PRIMARY KEY,
    orgOrganisationName NVARCHAR(255) NULL,
    orgOrganisationCode NVARCHAR(50) NULL,
    orgParentOrgId INT NULL,
    orgDisabled INT NULL
);

-- prgProgramme: programmes; prgProgrammeId is read back with @@IDENTITY.
CREATE TABLE prgProgramme (
    prgProgrammeId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    prgProgrammeName NVARCHAR(255) NULL,
    prgProgrammeCode NVARCHAR(50) NULL,
    prgProgDisabled INT NULL,
    prgProgParentOrgId INT NULL,
    prgProgParentProgId INT NULL,
    prgProgSubProgramme INT NULL,
    prgProgrammeStatus INT NULL,
    prgProgPercentComplete FLOAT NULL,
    prgProgrammeManager INT NULL,
    prgProgrammeDirector INT NULL,
    prgProgrammeFunding INT NULL,
    prgProgFundingDetails NTEXT NULL,
    prgProgPhases INT NULL,
    prgProgStartDate DATETIME NULL,
    prgProgTargetDate DATETIME NULL,
    prgProgForecastDate DATETIME NULL,
    prgProgActualCompDate DATETIME NULL,
    prgProgAnticipatedStartDate DATETIME NULL,
    prgProgAnticipatedCompDate DATETIME NULL,
    prgProgBudget MONEY NULL,
    prgProgBudgetCurrency INT NULL,
    prgProgCostToDate MONEY NULL,
    prgProgCostExpected MONEY NULL,
    prgProgCostActual MONEY NULL,
    prgProgBenefitExpected MONEY NULL,
    prgProgBenefitActual MONEY NULL,
    prgProgEffort FLOAT NULL,
    prgProgBackground NTEXT NULL,
    prgProgNotes NTEXT NULL,
    prgProgEssential INT NULL,
    prgProgOverallRAG NVARCHAR(50) NULL,
    prgProgTimescaleRAG NVARCHAR(50) NULL,
    prgProgBudgetRAG NVARCHAR(50) NULL,
    prgProgQualityRAG NVARCHAR(50) NULL,
    prgProgPriorityFactor NVARCHAR(50) NULL,
    prgProgTechnicalFactor INT NULL,
    prgProgRiskFactor INT NULL,
    prgProgImportanceFactor INT NULL,
    prgProgModifiedDate DATETIME NULL,
    prgProgModifiedBy INT NULL
);

-- prjProject: projects and initiatives; prjProjectId is read back with @@IDENTITY.
CREATE TABLE prjProject (
    prjProjectId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    prjProjectName NVARCHAR(255) NULL,
    prjProjectCode NVARCHAR(50) NULL,
    prjProjectDisabled INT NULL,
    prjProjectInitiative INT NULL,
    prjProjectParentProgId INT NULL,
    prjProjectParentOrgId INT NULL,
    prjProjectParentProjectId INT NULL,
    prjProjectSubProject INT NULL,
    prjProjectStatus INT NULL,
    prjProjectPercentComplete FLOAT NULL,
    prjProjectManager INT NULL,
    prjProjectDirector INT NULL,
    prjProjectFunding INT NULL,
    prjProjectFundingDetails NTEXT NULL,
    prjProjectPhase INT NULL,
    prjProjectStartDate DATETIME NULL,
    prjProjectTargetDate DATETIME NULL,
    prjProjectForecastDate DATETIME NULL,
    prjProjectActualCompDate DATETIME NULL,
    prjProjectAnticipatedStartDate DATETIME NULL,
    prjProjectAnticipatedCompDate DATETIME NULL,
    prjProjectBudget MONEY NULL,
    prjProjectBudgetCurrency INT NULL,
    prjProjectCostToDate MONEY NULL,
    prjProjectCostToDateOverride INT NULL,
    prjProjectCostExpected MONEY NULL,
    prjProjectCostActual MONEY NULL,
    prjProjectBenefitExpected MONEY NULL,
    prjProjectBenefitActual MONEY NULL,
    prjProjectEffortInitial FLOAT NULL,
    prjProjectEffortForecast FLOAT NULL,
    prjProjectEffortToDate FLOAT NULL,
    prjProjectEffortActual FLOAT NULL,
    prjProjectBackground NTEXT NULL,
    prjProjectNotes NTEXT NULL,
    prjProjectAim NTEXT NULL,
    prjProjectDependencyNotes NTEXT NULL,
    prjProjectPlan INT NULL,
    prjProjectPlanFile NVARCHAR(255) NULL,
    prjProjectEssential INT NULL,
    prjProjectOverallRAG NVARCHAR(50) NULL,
    prjProjectTimescaleRAG NVARCHAR(50) NULL,
    prjProjectBudgetRAG NVARCHAR(50) NULL,
    prjProjectQualityRAG NVARCHAR(50) NULL,
    prjProjectPriorityFactor NVARCHAR(50) NULL,
    prjProjectTechnicalFactor INT NULL,
    prjProjectRiskFactor INT NULL,
    prjProjectImportanceFactor INT NULL,
    prjProjectModifiedDate DATETIME NULL,
    prjProjectModifiedBy INT NULL
);

-- tskTaskList: tasks; tskTaskId is never written by the code.
CREATE TABLE tskTaskList (
    tskTaskId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    tskPersonId INT NULL,
    tskAssociatedType NVARCHAR(50) NULL,
    tskAssociatedId INT NULL,
    tskTableType NVARCHAR(50) NULL,
    tskTableItemId INT NULL,
    tskChildTableItemId INT NULL,
    tskAssignedDate DATETIME NULL,
    tskTargetDate DATETIME NULL,
    tskCompletedDate DATETIME NULL,
    tskAssignedBy INT NULL,
    tskTaskCompleted INT NULL,
    tskTaskPriority NVARCHAR(50) NULL,
    tskTaskDetails NTEXT NULL,
    tskTaskType INT NULL,
    tskTaskModifiedDate DATETIME NULL,
    tskTaskModifiedBy INT NULL
);

-- mtgMeetingSequence: meeting series; mtgMeetingSequenceId is read back with @@IDENTITY.
CREATE TABLE mtgMeetingSequence (
    mtgMeetingSequenceId INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    mtgMeetingLevel NVARCHAR(50) NULL,
    mtgMeetingLevelId INT NULL,
    mtgMeetingTitle NVARCHAR(255) NULL,
    mtgMeetingPurpose NTEXT NULL,
    mtgMeetingDefaultVenue NVARCHAR(255) NULL,
    mtgMeetingFrequency NVARCHAR(50) NULL,
    mtgMeetingDay INT NULL,
    mtgMeetingDateDesc NVARCHAR(100) NULL,
    mtgMeetingInitialDateTime DATETIME NULL,
    mtgSequenceDisabled INT NULL,
    mtgMeetingModifiedDate DATETIME NULL,
    mtgMeetingModifiedBy INT NULL
);

-- mtgMeetingMinutes: one row per meeting of a sequence; mtgMeetingId is set by the caller.
CREATE TABLE mtgMeetingMinutes (
    mtgMeetingId INT NOT NULL PRIMARY KEY,
    mtgMeetingSequenceId INT NULL,
    mtgMeetingCode NVARCHAR(50) NULL,
    mtgMeetingActualVenue NVARCHAR(255) NULL,
    mtgMeetingNotes NTEXT NULL,
    mtgMeetingMinutesCreatedBy INT NULL,
    mtgMeetingDate DATETIME NULL,
    mtgMeetingExpectedStart DATETIME NULL,
    mtgMeetingExpectedEnd DATETIME NULL,
    mtgMeetingActualStart DATETIME NULL,
    mtgMeetingActualEnd DATETIME NULL,
    mtgMeetingModifiedDate DATETIME NULL,
    mtgMeetingModifiedBy INT NULL
);

-- mtgMeetingAttendee: attendees of a meeting (attendee id = person id).
CREATE TABLE mtgMeetingAttendee (
    mtgMeetingId INT NOT NULL,
    mtgAttendeeId INT NOT NULL,
    mtgAttendeeAttended INT NULL,
    mtgAttendeeApologyReceived INT NULL,
    mtgAttendeeAbsent INT NULL,
    mtgAttendeeCopy INT NULL,
    mtgAttendeeModifiedDate DATETIME NULL,
    mtgAttendeeModifiedBy INT NULL,
    PRIMARY KEY (mtgMeetingId, mtgAttendeeId)
);

-- mtgMeetingAction: actions raised in a meeting sequence; mtgActionId is set by the caller.
CREATE TABLE mtgMeetingAction (
    mtgActionId INT NOT NULL PRIMARY KEY,
    mtgMeetingSequenceId INT NULL,
    mtgMeetingId INT NULL,
    mtgActionCode NVARCHAR(50) NULL,
    mtgActionDetails NTEXT NULL,
    mtgActionPriority NVARCHAR(50) NULL,
    mtgActionStatus NVARCHAR(50) NULL,
    mtgActionOwner INT NULL,
    mtgActionDate DATETIME NULL,
    mtgActionTargetDate DATETIME NULL,
    mtgActionActualDate DATETIME NULL,
    mtgActionModifiedDate DATETIME NULL,
    mtgActionModifiedBy INT NULL
);

-- mtgMeetingActionUpdate: progress updates of an action; mtgActionUpdateId is set by the caller.
CREATE TABLE mtgMeetingActionUpdate (
    mtgActionUpdateId INT NOT NULL PRIMARY KEY,
    mtgActionId INT NULL,
    mtgMeetingId INT NULL,
    mtgMeetingSequenceId INT NULL,
    mtgActionUpdateDate DATETIME NULL,
    mtgActionUpdateDetails NTEXT NULL,
    mtgActionUpdateModifiedDate DATETIME NULL,
    mtgActionUpdateModifiedBy INT NULL
);

-- mtgMeetingDocument: documents of a meeting sequence; mtgDocumentId is set by the caller.
CREATE TABLE mtgMeetingDocument (
    mtgDocumentId INT NOT NULL PRIMARY KEY,
    mtgMeetingSequenceId INT NULL,
    mtgMeetingId INT NULL,
    mtgDocumentName NVARCHAR(255) NULL,
    mtgDocumentDesc NTEXT NULL,
    mtgDocumentPath NVARCHAR(255) NULL,
    mtgDocumentVersion NVARCHAR(50) NULL,
    mtgDocumentAuthor INT NULL,
    mtgDocumentDateAdded DATETIME NULL,
    mtgDocumentDate DATETIME NULL,
    mtgDocumentModifiedDate DATETIME NULL,
    mtgDocumentModifiedBy INT NULL
);

-- The configuration row read by start-up: version 1.0, no licence key.
INSERT INTO mntConfiguration (mntLicenceKey, mntLicenceCompany, mntDatabaseVersion, mntSubProgProjects) VALUES ('', '', '1.0', 0);

-- Personnel row for the administrator: takes mntPersonId 1 so that no new person gets the administrator's user id.
INSERT INTO mntPersonnel (mntPersonSurname, mntPersonForenames, mntPersonReportInitials, mntPersonTitle, mntPersonExternal, mntPersonManagement, mntPersonRetired, mntPersonInternalRate, mntPersonModifiedBy) VALUES ('Administrator', 'welleRio', 'ADM', '', 0, 0, 0, 0, 1);

-- The built-in administrator: user 1, unrestricted administrator, plain-text password.
INSERT INTO mntUser (mntUserId, mntUserName, mntUserDisplayName, mntUserPassword, mntUserAccess, mntUserLevel, mntUserDisabled, mntUserModifiedBy) VALUES (1, 'admin', 'Administrator', 'welleRio1', 0, 0, 0, 1);
