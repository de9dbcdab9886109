''' <summary>
''' Holds one meeting document row for the Documents class: RetrieveRelated fills the properties
''' from a mtgMeetingDocument row, and Update writes them back. The caller sets the flags
''' DocumentAdded, DocumentModified and DocumentDeleted to tell Update whether to insert, change or
''' delete the row. RecordRetrievedDate carries the server time of the read, which Update checks
''' against later changes made by another user. Date properties use #12:00:00 AM#, the default Date
''' value, to mean no date.
''' </summary>
Public Class Document
    ''' <summary>
    ''' Value of mtgMeetingSequenceId, the column that RetrieveRelated and Update select by.
    ''' </summary>
    Private mintMeetingSequenceId As Integer
    Private mintMeetingId As Integer
    ''' <summary>
    ''' Also the text key under which RetrieveRelated stores the item in its Collection, so it must
    ''' be unique within one sequence. Update matches rows on it.
    ''' </summary>
    Private mintDocumentId As Integer
    Private mstrDocumentName As String
    Private mstrDocumentDesc As String
    ''' <summary>
    ''' RetrieveRelated trims this value, which removes the single space that Update stores in
    ''' Access for an empty path.
    ''' </summary>
    Private mstrDocumentPath As String
    Private mstrDocumentVersion As String
    ''' <summary>
    ''' Id of the author; RetrieveRelated stores 0 when the column is not numeric, which includes
    ''' NULL.
    ''' </summary>
    Private mintDocumentAuthor As Integer
    ''' <summary>
    ''' #12:00:00 AM# here means no date: a read stores it for a NULL or non-date column, and Update
    ''' writes it back as DBNull.
    ''' </summary>
    Private mdatDocumentDateAdded As Date
    ''' <summary>
    ''' Follows the same no-date convention as DocumentDateAdded.
    ''' </summary>
    Private mdatDocumentDate As Date
    Private mbDocumentMSP As Boolean
    Private mstrDocumentMSPSection As String
    Private mintDocumentMSPOption As Integer
    ''' <summary>
    ''' Server time when the row was read, taken from the ServerDateTime column. Update stops when
    ''' the row's mtgDocumentModifiedDate is at least one second later than this.
    ''' </summary>
    Private mdatRecordRetrievedDate As Date
    ''' <summary>
    ''' RetrieveRelated fills this field. Update compares against the value stored in the row
    ''' instead and overwrites that column with datServerDateTime.
    ''' </summary>
    Private mdatDocumentModifiedDate As Date
    ''' <summary>
    ''' Written to mtgDocumentModifiedBy, and used as the user id of the audit entry.
    ''' </summary>
    Private mintDocumentModifiedBy As Integer
    ''' <summary>
    ''' Tells Update to delete the row with the same DocumentId. Update still checks the Added and
    ''' Modified flags for the item afterwards.
    ''' </summary>
    Private mbDocumentDeleted As Boolean
    ''' <summary>
    ''' Tells Update to insert a new row from this item. It is checked before DocumentModified, so
    ''' it takes precedence when both are set.
    ''' </summary>
    Private mbDocumentAdded As Boolean
    ''' <summary>
    ''' Tells Update to overwrite the existing row that has the same DocumentId.
    ''' </summary>
    Private mbDocumentModified As Boolean

    Public Property DocumentDeleted() As Boolean
        Get
            Return Me.mbDocumentDeleted
        End Get
        Set(Value As Boolean)
            Me.mbDocumentDeleted = Value
        End Set
    End Property
    Public Property DocumentAdded() As Boolean
        Get
            Return Me.mbDocumentAdded
        End Get
        Set(Value As Boolean)
            Me.mbDocumentAdded = Value
        End Set
    End Property
    Public Property DocumentModified() As Boolean
        Get
            Return Me.mbDocumentModified
        End Get
        Set(Value As Boolean)
            Me.mbDocumentModified = Value
        End Set
    End Property
    Public Property MeetingSequenceId() As Integer
        Get
            Return Me.mintMeetingSequenceId
        End Get
        Set(Value As Integer)
            Me.mintMeetingSequenceId = Value
        End Set
    End Property
    Public Property MeetingId() As Integer
        Get
            Return Me.mintMeetingId
        End Get
        Set(Value As Integer)
            Me.mintMeetingId = Value
        End Set
    End Property
    Public Property DocumentId() As Integer
        Get
            Return Me.mintDocumentId
        End Get
        Set(Value As Integer)
            Me.mintDocumentId = Value
        End Set
    End Property
    Public Property DocumentName() As String
        Get
            Return Me.mstrDocumentName
        End Get
        Set(Value As String)
            Me.mstrDocumentName = Value
        End Set
    End Property
    Public Property DocumentDesc() As String
        Get
            Return Me.mstrDocumentDesc
        End Get
        Set(Value As String)
            Me.mstrDocumentDesc = Value
        End Set
    End Property
    Public Property DocumentPath() As String
        Get
            Return Me.mstrDocumentPath
        End Get
        Set(Value As String)
            Me.mstrDocumentPath = Value
        End Set
    End Property
    Public Property DocumentVersion() As String
        Get
            Return Me.mstrDocumentVersion
        End Get
        Set(Value As String)
            Me.mstrDocumentVersion = Value
        End Set
    End Property
    Public Property DocumentAuthor() As Integer
        Get
            Return Me.mintDocumentAuthor
        End Get
        Set(Value As Integer)
            Me.mintDocumentAuthor = Value
        End Set
    End Property
    Public Property DocumentDateAdded() As Date
        Get
            Return Me.mdatDocumentDateAdded
        End Get
        Set(Value As Date)
            Me.mdatDocumentDateAdded = Value
        End Set
    End Property
    Public Property DocumentDate() As Date
        Get
            Return Me.mdatDocumentDate
        End Get
        Set(Value As Date)
            Me.mdatDocumentDate = Value
        End Set
    End Property
    Public Property DocumentMSP() As Boolean
        Get
            Return Me.mbDocumentMSP
        End Get
        Set(Value As Boolean)
            Me.mbDocumentMSP = Value
        End Set
    End Property
    Public Property DocumentMSPSection() As String
        Get
            Return Me.mstrDocumentMSPSection
        End Get
        Set(Value As String)
            Me.mstrDocumentMSPSection = Value
        End Set
    End Property
    Public Property DocumentMSPOption() As Integer
        Get
            Return Me.mintDocumentMSPOption
        End Get
        Set(Value As Integer)
            Me.mintDocumentMSPOption = Value
        End Set
    End Property
    Public Property RecordRetrievedDate() As Date
        Get
            Return Me.mdatRecordRetrievedDate
        End Get
        Set(Value As Date)
            Me.mdatRecordRetrievedDate = Value
        End Set
    End Property
    Public Property DocumentModifiedDate() As Date
        Get
            Return Me.mdatDocumentModifiedDate
        End Get
        Set(Value As Date)
            Me.mdatDocumentModifiedDate = Value
        End Set
    End Property
    Public Property DocumentModifiedBy() As Integer
        Get
            Return Me.mintDocumentModifiedBy
        End Get
        Set(Value As Integer)
            Me.mintDocumentModifiedBy = Value
        End Set
    End Property
End Class
