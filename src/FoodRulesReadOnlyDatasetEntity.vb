' Gathers several kinds of read-only records into one data contract that can travel as a single
' serialized object. It holds seven typed list pairs, each a main list and a DeletedList of the
' same type, plus a list of message strings, a Disconnected flag and a SessionID. Serializing it
' walks the whole graph, including lists nested inside items such as MRxReadOnly.MRxPPReadOnlyList
' and PProfileReadOnly.ModelForProfileList. Unlike PProfileReadOnly or MRxReadOnly, it does not
' derive from WICBusinessObject, and nothing in it reads, filters or links the lists; callers do
' that.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' <summary>
''' Without Name or Namespace arguments, the contract takes the class name, and members with no
''' Order are written alphabetically, so declaration order here has no effect on the payload.
''' </summary>
<DataContract()> _
Public Class FoodRulesReadOnlyDatasetEntity
    ''' <summary>
    ''' Nothing in this class reads the Disconnected flag or the SessionID; they travel as plain
    ''' values for whoever consumes the object.
    ''' </summary>
    Private _disconnected As Boolean
    Private _sessionID As System.Guid
    ''' <summary>
    ''' Field initializers give a new instance empty lists, but the data contract serializer builds
    ''' instances without running constructors or initializers, so after deserialization any list
    ''' missing from the payload is Nothing rather than empty.
    ''' </summary>
    Private _ServiceMessages As ServiceList(Of String) = New ServiceList(Of String)
    ''' <summary>
    ''' Each list has a DeletedList twin of the same type; both are separate members, and nothing
    ''' here moves items between them or checks that an item sits in only one.
    ''' </summary>
    Private _MRxReadOnlyList As ServiceList(Of MRxReadOnly) = New ServiceList(Of MRxReadOnly)
    Private _MRxReadOnlyDeletedList As ServiceList(Of MRxReadOnly) = New ServiceList(Of MRxReadOnly)
    Private _PProfileReadOnlyList As ServiceList(Of PProfileReadOnly) = New ServiceList(Of PProfileReadOnly)
    Private _PProfileReadOnlyDeletedList As ServiceList(Of PProfileReadOnly) = New ServiceList(Of PProfileReadOnly)
    Private _ProductReadOnlyList As ServiceList(Of ProductReadOnly) = New ServiceList(Of ProductReadOnly)
    Private _ProductReadOnlyDeletedList As ServiceList(Of ProductReadOnly) = New ServiceList(Of ProductReadOnly)
    Private _FoodRuleReadOnlyList As ServiceList(Of FoodRuleReadOnly) = New ServiceList(Of FoodRuleReadOnly)
    Private _FoodRuleReadOnlyDeletedList As ServiceList(Of FoodRuleReadOnly) = New ServiceList(Of FoodRuleReadOnly)
    Private _FoodCategoryReadOnlyList As ServiceList(Of FoodCategoryReadOnly) = New ServiceList(Of FoodCategoryReadOnly)
    Private _FoodCategoryReadOnlyDeletedList As ServiceList(Of FoodCategoryReadOnly) = New ServiceList(Of FoodCategoryReadOnly)
    Private _WICFormulaLevelReadOnlyList As ServiceList(Of WICFormulaLevelReadOnly) = New ServiceList(Of WICFormulaLevelReadOnly)
    Private _WICFormulaLevelReadOnlyDeletedList As ServiceList(Of WICFormulaLevelReadOnly) = New ServiceList(Of WICFormulaLevelReadOnly)
    ''' <summary>
    ''' InvalidDetailProductReadOnly items carry only an ID and the UPCPLUNumber string, so this
    ''' pair holds the smallest items.
    ''' </summary>
    Private _InvalidDetailProductReadOnlyList As ServiceList(Of InvalidDetailProductReadOnly) = New ServiceList(Of InvalidDetailProductReadOnly)
    Private _InvalidDetailProductReadOnlyDeletedList As ServiceList(Of InvalidDetailProductReadOnly) = New ServiceList(Of InvalidDetailProductReadOnly)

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
    Public Overridable Property SessionID() As System.Guid
        Get
            Return _sessionID
        End Get
        Set(ByVal value As System.Guid)
            _sessionID = value
        End Set
    End Property

    ''' <summary>
    ''' ServiceMessages is a collection of plain strings; no code here appends to it, so its
    ''' contents are whatever the producer put in before serializing.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ServiceMessages As ServiceList(Of String)
        Get
            Return _ServiceMessages
        End Get
        Set(ByVal value As ServiceList(Of String))
            ' Replacing a list swaps the reference, so code still holding the old list keeps
            ' working on it and its changes no longer reach this object; Nothing is accepted and
            ' is then serialized as a null member.
            _ServiceMessages = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer does not preserve object identity by default, so one instance placed in two
    ''' of these lists is written twice and comes back as two separate objects.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property MRxReadOnlyList As ServiceList(Of MRxReadOnly)
        Get
            Return _MRxReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of MRxReadOnly))
            _MRxReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MRxReadOnlyDeletedList As ServiceList(Of MRxReadOnly)
        Get
            Return _MRxReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of MRxReadOnly))
            _MRxReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PProfileReadOnlyList As ServiceList(Of PProfileReadOnly)
        Get
            Return _PProfileReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of PProfileReadOnly))
            _PProfileReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PProfileReadOnlyDeletedList As ServiceList(Of PProfileReadOnly)
        Get
            Return _PProfileReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of PProfileReadOnly))
            _PProfileReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ProductReadOnlyList As ServiceList(Of ProductReadOnly)
        Get
            Return _ProductReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of ProductReadOnly))
            _ProductReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ProductReadOnlyDeletedList As ServiceList(Of ProductReadOnly)
        Get
            Return _ProductReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of ProductReadOnly))
            _ProductReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodRuleReadOnlyList As ServiceList(Of FoodRuleReadOnly)
        Get
            Return _FoodRuleReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of FoodRuleReadOnly))
            _FoodRuleReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodRuleReadOnlyDeletedList As ServiceList(Of FoodRuleReadOnly)
        Get
            Return _FoodRuleReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodRuleReadOnly))
            _FoodRuleReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodCategoryReadOnlyList As ServiceList(Of FoodCategoryReadOnly)
        Get
            Return _FoodCategoryReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of FoodCategoryReadOnly))
            _FoodCategoryReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodCategoryReadOnlyDeletedList As ServiceList(Of FoodCategoryReadOnly)
        Get
            Return _FoodCategoryReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodCategoryReadOnly))
            _FoodCategoryReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property WICFormulaLevelReadOnlyList As ServiceList(Of WICFormulaLevelReadOnly)
        Get
            Return _WICFormulaLevelReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of WICFormulaLevelReadOnly))
            _WICFormulaLevelReadOnlyList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property WICFormulaLevelReadOnlyDeletedList As ServiceList(Of WICFormulaLevelReadOnly)
        Get
            Return _WICFormulaLevelReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of WICFormulaLevelReadOnly))
            _WICFormulaLevelReadOnlyDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property InvalidDetailProductReadOnlyList As ServiceList(Of InvalidDetailProductReadOnly)
        Get
            Return _InvalidDetailProductReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of InvalidDetailProductReadOnly))
            _InvalidDetailProductReadOnlyList = value
        End Set
    End Property

    ''' <summary>
    ''' IsRequired is left false on every member, so incoming data that omits one of these lists
    ''' deserializes without error and leaves that list Nothing.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property InvalidDetailProductReadOnlyDeletedList As ServiceList(Of InvalidDetailProductReadOnly)
        Get
            Return _InvalidDetailProductReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of InvalidDetailProductReadOnly))
            _InvalidDetailProductReadOnlyDeletedList = value
        End Set
    End Property


End Class
