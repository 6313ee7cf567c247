' Bundles UPC detail host file records, food categories, manufacturers and peer groups into one
' data contract object, along with a list of text messages, a Disconnected flag and a session
' Guid, so they can travel together through a DataContractSerializer. Each entity type has two
' lists of the same element type: a main list and a second list whose property name ends in
' Deleted. Nothing in this class moves items between them, so callers decide what goes where.
' Every list field starts as an empty ServiceList when the object is constructed.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContractAttribute()> _
Public Class FoodDatasetEntity

#Region "Private Members"
    ''' <summary>
    ''' These lists are created by field initializers, which run only on construction.
    ''' DataContractSerializer builds objects without running initializers, so a list absent from
    ''' the incoming data stays Nothing after deserialization.
    ''' </summary>
    Private _UPCDetailHostFileRecordList As New ServiceList(Of UPCDetailHostFileRecord)

    Private _disconnected As Boolean

    Private _sessionID As Guid

    ''' <summary>
    ''' Messages are plain strings. The getter hands out the live list, so callers can append to it
    ''' directly instead of assigning a new one.
    ''' </summary>
    Private _ServiceMessages As New ServiceList(Of String)

    Private _FoodCategoryList As New ServiceList(Of FoodCategory)

    ''' <summary>
    ''' This list is kept apart from FoodCategoryList and both are serialized, so an item placed in
    ''' either list arrives in that same list on the other side.
    ''' </summary>
    Private _FoodCategoryDeletedList As New ServiceList(Of FoodCategory)

    Private _ManufacturerList As New ServiceList(Of Manufacturer)

    Private _ManufacturerDeletedList As New ServiceList(Of Manufacturer)

    Private _PeerGroupList As New ServiceList(Of PeerGroup)

    Private _PeerGroupDeletedList As New ServiceList(Of PeerGroup)

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Every property here is Overridable and only returns or replaces its field. The getter
    ''' returns the same list instance on each call, and the setter stores whatever reference it is
    ''' given, including Nothing, without copying.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property UPCDetailHostFileRecordList() As ServiceList(Of UPCDetailHostFileRecord)
        Get
            Return _UPCDetailHostFileRecordList
        End Get
        Set(ByVal value As ServiceList(Of UPCDetailHostFileRecord))
            _UPCDetailHostFileRecordList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Disconnected() As Boolean
        Get
            Return _disconnected
        End Get
        Set(ByVal value As Boolean)
            _disconnected = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property SessionID() As Guid
        Get
            Return _sessionID
        End Get
        Set(ByVal value As Guid)
            _sessionID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ServiceMessages() As ServiceList(Of String)
        Get
            Return _ServiceMessages
        End Get
        Set(ByVal value As ServiceList(Of String))
            _ServiceMessages = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodCategoryList() As ServiceList(Of FoodCategory)
        Get
            Return _FoodCategoryList
        End Get
        Set(ByVal value As ServiceList(Of FoodCategory))
            _FoodCategoryList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodCategoryDeletedList() As ServiceList(Of FoodCategory)
        Get
            Return _FoodCategoryDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodCategory))
            _FoodCategoryDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ManufacturerList() As ServiceList(Of Manufacturer)
        Get
            Return _ManufacturerList
        End Get
        Set(ByVal value As ServiceList(Of Manufacturer))
            _ManufacturerList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ManufacturerDeletedList() As ServiceList(Of Manufacturer)
        Get
            Return _ManufacturerDeletedList
        End Get
        Set(ByVal value As ServiceList(Of Manufacturer))
            _ManufacturerDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PeerGroupList() As ServiceList(Of PeerGroup)
        Get
            Return _PeerGroupList
        End Get
        Set(ByVal value As ServiceList(Of PeerGroup))
            _PeerGroupList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PeerGroupDeletedList() As ServiceList(Of PeerGroup)
        Get
            Return _PeerGroupDeletedList
        End Get
        Set(ByVal value As ServiceList(Of PeerGroup))
            _PeerGroupDeletedList = value
        End Set
    End Property
#End Region
End Class
