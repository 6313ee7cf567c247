' Represents a profile record with its own ID, a ParticipantTypeCd, four Boolean flags, an
' optional MinAgeMoNr/MaxAgeMoNr range, a Status string and a BFLevelCd code, together with three
' nested list pairs of food rules, models and food changes. Serializing one instance writes the
' whole nested graph, including each ModelForProfile's own FoodInModelList. The class only holds
' these values; it applies no age, status or code checks and does not link list items back to its
' ID.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class PProfileReadOnly
    Inherits WICBusinessObject

    Private _ID As System.Guid
    ''' <summary>
    ''' ParticipantTypeCd, Status and BFLevelCd are free strings with no allowed values enforced
    ''' here, and each is Nothing until assigned.
    ''' </summary>
    Private _ParticipantTypeCd As String
    ''' <summary>
    ''' The four Boolean flags default to False, so an incoming payload that omits one reads as
    ''' False rather than as unknown.
    ''' </summary>
    Private _SpecialDietIn As Boolean
    Private _MultiplesIn As Boolean
    ''' <summary>
    ''' MinAgeMoNr and MaxAgeMoNr are Nullable(Of Byte), so either bound can be absent; nothing
    ''' requires the minimum to be at most the maximum, and a value such as 300 cannot be held
    ''' because a Byte stops at 255.
    ''' </summary>
    Private _MinAgeMoNr As Nullable(Of Byte)
    Private _MaxAgeMoNr As Nullable(Of Byte)
    Private _FoodPackageSwitchIn As Boolean
    Private _Status As String
    Private _BFLevelCd As String
    Private _CombineAverageIn As Boolean
    ''' <summary>
    ''' Each list has a DeletedList twin of the same type, serialized as a separate member; nothing
    ''' in this class moves items between a pair or prevents one item from sitting in both.
    ''' </summary>
    Private _FoodRuleForProfileList As ServiceList(Of FoodRuleForProfile) = New ServiceList(Of FoodRuleForProfile)
    Private _FoodRuleForProfileDeletedList As ServiceList(Of FoodRuleForProfile) = New ServiceList(Of FoodRuleForProfile)
    ''' <summary>
    ''' ModelForProfile items carry their own ProfileID, and nothing here checks that it equals this
    ''' profile's ID.
    ''' </summary>
    Private _ModelForProfileList As ServiceList(Of ModelForProfile) = New ServiceList(Of ModelForProfile)
    Private _ModelForProfileDeletedList As ServiceList(Of ModelForProfile) = New ServiceList(Of ModelForProfile)
    ''' <summary>
    ''' All six lists begin empty on a new instance, but the data contract serializer does not run
    ''' field initializers, so after deserialization a list the payload omitted is Nothing and must
    ''' be checked before use.
    ''' </summary>
    Private _FoodChangeList As ServiceList(Of FoodChange) = New ServiceList(Of FoodChange)
    Private _FoodChangeDeletedList As ServiceList(Of FoodChange) = New ServiceList(Of FoodChange)

    <DataMember()> _
    Public Overridable Property ID() As System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As System.Guid)
            _ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ParticipantTypeCd() As String
        Get
            Return _ParticipantTypeCd
        End Get
        Set(ByVal value As String)
            _ParticipantTypeCd = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property SpecialDietIn() As Boolean
        Get
            Return _SpecialDietIn
        End Get
        Set(ByVal value As Boolean)
            _SpecialDietIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MultiplesIn() As Boolean
        Get
            Return _MultiplesIn
        End Get
        Set(ByVal value As Boolean)
            _MultiplesIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MinAgeMoNr() As Nullable(Of Byte)
        Get
            Return _MinAgeMoNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _MinAgeMoNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MaxAgeMoNr() As Nullable(Of Byte)
        Get
            Return _MaxAgeMoNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _MaxAgeMoNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodPackageSwitchIn() As Boolean
        Get
            Return _FoodPackageSwitchIn
        End Get
        Set(ByVal value As Boolean)
            _FoodPackageSwitchIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property BFLevelCd() As String
        Get
            Return _BFLevelCd
        End Get
        Set(ByVal value As String)
            _BFLevelCd = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property CombineAverageIn() As Boolean
        Get
            Return _CombineAverageIn
        End Get
        Set(ByVal value As Boolean)
            _CombineAverageIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodRuleForProfileList As ServiceList(Of FoodRuleForProfile)
        Get
            ' The getter hands out the live list, so callers that add items change this object
            ' directly; the setter replaces the reference and accepts Nothing.
            Return _FoodRuleForProfileList
        End Get
        Set(ByVal value As ServiceList(Of FoodRuleForProfile))
            _FoodRuleForProfileList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodRuleForProfileDeletedList As ServiceList(Of FoodRuleForProfile)
        Get
            Return _FoodRuleForProfileDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodRuleForProfile))
            _FoodRuleForProfileDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModelForProfileList As ServiceList(Of ModelForProfile)
        Get
            Return _ModelForProfileList
        End Get
        Set(ByVal value As ServiceList(Of ModelForProfile))
            _ModelForProfileList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModelForProfileDeletedList As ServiceList(Of ModelForProfile)
        Get
            Return _ModelForProfileDeletedList
        End Get
        Set(ByVal value As ServiceList(Of ModelForProfile))
            _ModelForProfileDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodChangeList As ServiceList(Of FoodChange)
        Get
            Return _FoodChangeList
        End Get
        Set(ByVal value As ServiceList(Of FoodChange))
            _FoodChangeList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodChangeDeletedList As ServiceList(Of FoodChange)
        Get
            Return _FoodChangeDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodChange))
            _FoodChangeDeletedList = value
        End Set
    End Property

End Class
