' Holds the payload that ParticipantProfileConvertor fills from ParticipantProfilesDataset and
' writes back to it, alongside a session ID, a disconnected flag and a list of service messages.
' Each list field starts as an empty ServiceList, so a newly constructed entity can be filled or
' iterated without null checks. Data contract deserialization runs no constructor or field
' initializer, however, so a member the sender omits arrives as Nothing.
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base

'Dataset Entity
''' <summary>
''' Data contract that carries participant profiles across the service boundary.
''' ParticipantProfileList holds the current profiles. ParticipantProfileDeletedList holds profiles
''' whose rows are removed when the entity is converted back into a dataset.
''' </summary>
<DataContractAttribute()>
Public Class ParticipantProfilesDatasetEntity

    ''' <summary>
    ''' ParticipantProfileConvertor neither reads nor sets Disconnected or SessionID. They are
    ''' carried only as stored values.
    ''' </summary>
    Private _disconnected As Boolean
    Private _sessionID As System.Guid
    'Data members defined here
    Private _ServiceMessages As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String)
    ''' <summary>
    ''' The setter replaces the whole list reference, so the convertor works on whichever list the
    ''' property holds when it runs.
    ''' </summary>
    Private _ParticipantProfileList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile)
    Private _ParticipantProfileDeletedList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile)


    <DataMemberAttribute()>
    Public Overridable Property Disconnected() As Boolean
        Get
            Return _disconnected
        End Get
        Set(ByVal Value As Boolean)
            _disconnected = Value
        End Set
    End Property
    <DataMemberAttribute()>
    Public Overridable Property SessionID() As System.Guid
        Get
            Return _sessionID
        End Get
        Set(ByVal Value As System.Guid)
            _sessionID = Value
        End Set
    End Property


    <DataMemberAttribute()>
    Public Overridable Property ServiceMessages() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String)
        Get
            Return _ServiceMessages
        End Get
        Set(ByVal value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String))
            _ServiceMessages = value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ParticipantProfileList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile)
        Get
            Return _ParticipantProfileList
        End Get
        Set(ByVal value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile))
            _ParticipantProfileList = value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ParticipantProfileDeletedList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile)
        Get
            Return _ParticipantProfileDeletedList
        End Get
        Set(ByVal value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile))
            _ParticipantProfileDeletedList = value
        End Set
    End Property


End Class
