''' <summary>
''' Holds one meeting-minutes record as plain fields, with no logic of its own.
''' Minutes.RetrieveRelated fills one object per mtgMeetingMinutes row and keys it by MeetingId.
''' Minutes.Update reads the three flag properties to decide whether to delete, insert or update the
''' matching row. RecordRetrievedDate carries the server time of the read back into Update, which
''' compares it with the stored modification date and refuses to save over a later change.
''' </summary>
Public Class Minute
	Private mintMeetingSequenceId As Integer
	Private mintMeetingId As Integer
	Private mstrMeetingCode As String
	Private mstrMeetingActualVenue As String
	Private mstrMeetingNotes As String
	Private mintMeetingMinutesCreatedBy As Integer
	''' <summary>
	''' The meeting date and the expected and actual times use Date.MinValue for no date.
	''' RetrieveRelated stores it for a null or unparsable column, and Update writes DBNull for it.
	''' </summary>
	Private mdatMeetingDate As Date
	Private mdatMeetingExpectedStart As Date
	Private mdatMeetingExpectedEnd As Date
	Private mdatMeetingActualStart As Date
	Private mdatMeetingActualEnd As Date
	''' <summary>
	''' Server time at which the record was read. If the stored modified date is later, counted in
	''' whole seconds, Update refuses the save.
	''' </summary>
	Private mdatRecordRetrievedDate As Date
	Private mdatMeetingModifiedDate As Date
	''' <summary>
	''' Written to the row on save and passed to the audit trail as the acting user.
	''' </summary>
	Private mintMeetingModifiedBy As Integer
	''' <summary>
	''' Update checks the deleted flag first and then the added flag, which wins over the modified
	''' flag when both are set.
	''' </summary>
	Private mbMeetingDeleted As Boolean
	Private mbMeetingAdded As Boolean
	Private mbMeetingModified As Boolean

	Public Property MeetingDeleted() As Boolean
		Get
			MeetingDeleted = mbMeetingDeleted
		End Get
		Set(ByVal Value As Boolean)
			mbMeetingDeleted = Value
		End Set
	End Property

	Public Property MeetingAdded() As Boolean
		Get
			MeetingAdded = mbMeetingAdded
		End Get
		Set(ByVal Value As Boolean)
			mbMeetingAdded = Value
		End Set
	End Property

	Public Property MeetingModified() As Boolean
		Get
			MeetingModified = mbMeetingModified
		End Get
		Set(ByVal Value As Boolean)
			mbMeetingModified = Value
		End Set
	End Property

	Public Property MeetingSequenceId() As Integer
		Get
			MeetingSequenceId = mintMeetingSequenceId
		End Get
		Set(ByVal Value As Integer)
			mintMeetingSequenceId = Value
		End Set
	End Property

	''' <summary>
	''' Key of the object in the collection RetrieveRelated returns, and the value Update matches
	''' against mtgMeetingId, so it must be unique within one sequence.
	''' </summary>
	Public Property MeetingId() As Integer
		Get
			MeetingId = mintMeetingId
		End Get
		Set(ByVal Value As Integer)
			mintMeetingId = Value
		End Set
	End Property

	Public Property MeetingCode() As String
		Get
			MeetingCode = mstrMeetingCode
		End Get
		Set(ByVal Value As String)
			mstrMeetingCode = Value
		End Set
	End Property

	Public Property MeetingActualVenue() As String
		Get
			MeetingActualVenue = mstrMeetingActualVenue
		End Get
		Set(ByVal Value As String)
			mstrMeetingActualVenue = Value
		End Set
	End Property

	Public Property MeetingNotes() As String
		Get
			MeetingNotes = mstrMeetingNotes
		End Get
		Set(ByVal Value As String)
			mstrMeetingNotes = Value
		End Set
	End Property

	Public Property MeetingMinutesCreatedBy() As Integer
		Get
			MeetingMinutesCreatedBy = mintMeetingMinutesCreatedBy
		End Get
		Set(ByVal Value As Integer)
			mintMeetingMinutesCreatedBy = Value
		End Set
	End Property

	Public Property MeetingDate() As Date
		Get
			MeetingDate = mdatMeetingDate
		End Get
		Set(ByVal Value As Date)
			mdatMeetingDate = Value
		End Set
	End Property

	Public Property MeetingExpectedStart() As Date
		Get
			MeetingExpectedStart = mdatMeetingExpectedStart
		End Get
		Set(ByVal Value As Date)
			mdatMeetingExpectedStart = Value
		End Set
	End Property

	Public Property MeetingExpectedEnd() As Date
		Get
			MeetingExpectedEnd = mdatMeetingExpectedEnd
		End Get
		Set(ByVal Value As Date)
			mdatMeetingExpectedEnd = Value
		End Set
	End Property

	Public Property MeetingActualStart() As Date
		Get
			MeetingActualStart = mdatMeetingActualStart
		End Get
		Set(ByVal Value As Date)
			mdatMeetingActualStart = Value
		End Set
	End Property

	Public Property MeetingActualEnd() As Date
		Get
			MeetingActualEnd = mdatMeetingActualEnd
		End Get
		Set(ByVal Value As Date)
			mdatMeetingActualEnd = Value
		End Set
	End Property

	Public Property RecordRetrievedDate() As Date
		Get
			RecordRetrievedDate = mdatRecordRetrievedDate
		End Get
		Set(ByVal Value As Date)
			mdatRecordRetrievedDate = Value
		End Set
	End Property

	Public Property MeetingModifiedDate() As Date
		Get
			MeetingModifiedDate = mdatMeetingModifiedDate
		End Get
		Set(ByVal Value As Date)
			mdatMeetingModifiedDate = Value
		End Set
	End Property

	Public Property MeetingModifiedBy() As Integer
		Get
			MeetingModifiedBy = mintMeetingModifiedBy
		End Get
		Set(ByVal Value As Integer)
			mintMeetingModifiedBy = Value
		End Set
	End Property


End Class
