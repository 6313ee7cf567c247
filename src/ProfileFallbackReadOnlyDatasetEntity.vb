' Has the same shape as the participant profile entity: a disconnected flag, a session ID, service
' messages, and a current list and a deleted list of ProfileFallbackReadOnly items, each exposed
' as an overridable data member. The lists start empty on construction. Because data contract
' deserialization skips constructors and field initializers, any member the sender omits arrives
' as Nothing.
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base

'Dataset Entity
''' <summary>
''' Data contract that carries the profile fallback rules. The convertor shown fills only
''' ProfileFallbackReadOnlyList. It never adds anything to the deleted list.
''' </summary>
<DataContractAttribute()>
Public Class ProfileFallbackReadOnlyDatasetEntity

    Private _disconnected As Boolean
    Private _sessionID As System.Guid
    'Data members defined here
    Private _ServiceMessages As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String)
    Private _ProfileFallbackReadOnlyList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly)
    Private _ProfileFallbackReadOnlyDeletedList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly)


    ''' <summary>
    ''' Disconnected and SessionID are plain stored values. ProfileFallbackReadOnlyConvertor neither
    ''' reads nor sets them.
    ''' </summary>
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

    ''' <summary>
    ''' The setter swaps the list reference, so LoadDatasetIntoCollection adds to whichever list is
    ''' in place at that moment. On an entity it has just created, that is the empty initial list.
    ''' </summary>
    <DataMemberAttribute()>
    Public Overridable Property ProfileFallbackReadOnlyList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly)
        Get
            Return _ProfileFallbackReadOnlyList
        End Get
        Set(ByVal value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly))
            _ProfileFallbackReadOnlyList = value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ProfileFallbackReadOnlyDeletedList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly)
        Get
            Return _ProfileFallbackReadOnlyDeletedList
        End Get
        Set(ByVal value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ProfileFallbackReadOnly))
            _ProfileFallbackReadOnlyDeletedList = value
        End Set
    End Property


End Class
