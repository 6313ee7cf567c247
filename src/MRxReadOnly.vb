' Describes one named record with its check counts, display order and an EffectiveDt/EndDt pair,
' and nests the MRxPPReadOnly links that belong to it. Everything is exposed as data contract
' members, so serializing one instance also writes both nested lists and every item in them. The
' class performs no validation or computation; counts, dates and list contents are taken as given.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class MRxReadOnly
    Inherits WICBusinessObject

    Private _ID As Guid
    Private _Name As String
    ''' <summary>
    ''' The three ChecksNr counts and the three FormulaChecksNr counts are nullable bytes: Nothing
    ''' means no value was supplied, which differs from 0, and an assigned value is at most 255.
    ''' </summary>
    Private _FullChecksNr As Nullable(Of Byte)
    Private _Partial2ChecksNr As Nullable(Of Byte)
    Private _Partial1ChecksNr As Nullable(Of Byte)
    ''' <summary>
    ''' DisplaySeqNr is a non-nullable Byte, so an unset value reads as 0 and cannot be told apart
    ''' from an explicit 0.
    ''' </summary>
    Private _DisplaySeqNr As Byte
    Private _FullFormulaChecksNr As Nullable(Of Byte)
    Private _Partial2FormulaChecksNr As Nullable(Of Byte)
    Private _Partial1FormulaChecksNr As Nullable(Of Byte)
    ''' <summary>
    ''' Neither date is nullable, so an unassigned date is the DateTimeOffset default value rather
    ''' than Nothing, and nothing here requires EndDt to fall on or after EffectiveDt.
    ''' </summary>
    Private _EffectiveDt As DateTimeOffset
    Private _EndDt As DateTimeOffset
    ''' <summary>
    ''' The nested lists start empty on a new instance, but they may be Nothing after
    ''' deserialization if the payload leaves them out, because the serializer skips field
    ''' initializers.
    ''' </summary>
    Private _MRxPPReadOnlyList As ServiceList(Of MRxPPReadOnly) = New ServiceList(Of MRxPPReadOnly)
    Private _MRxPPReadOnlyDeletedList As ServiceList(Of MRxPPReadOnly) = New ServiceList(Of MRxPPReadOnly)

    <DataMember()> _
    Public Overridable Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As Guid)
            _ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FullChecksNr() As Nullable(Of Byte)
        Get
            Return _FullChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _FullChecksNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Partial2ChecksNr() As Nullable(Of Byte)
        Get
            Return _Partial2ChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _Partial2ChecksNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Partial1ChecksNr() As Nullable(Of Byte)
        Get
            Return _Partial1ChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _Partial1ChecksNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property DisplaySeqNr() As Byte
        Get
            Return _DisplaySeqNr
        End Get
        Set(ByVal value As Byte)
            _DisplaySeqNr = value
        End Set
    End Property

    <DataMember()> _
   Public Overridable Property FullFormulaChecksNr() As Nullable(Of Byte)
        Get
            Return _FullFormulaChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _FullFormulaChecksNr = value
        End Set
    End Property

    <DataMember()> _
   Public Overridable Property Partial2FormulaChecksNr() As Nullable(Of Byte)
        Get
            Return _Partial2FormulaChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _Partial2FormulaChecksNr = value
        End Set
    End Property

    <DataMember()> _
   Public Overridable Property Partial1FormulaChecksNr() As Nullable(Of Byte)
        Get
            Return _Partial1FormulaChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _Partial1FormulaChecksNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EffectiveDt() As DateTimeOffset
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal value As DateTimeOffset)
            _EffectiveDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EndDt() As DateTimeOffset
        Get
            Return _EndDt
        End Get
        Set(ByVal value As DateTimeOffset)
            _EndDt = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so adding to it changes this object directly.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property MRxPPReadOnlyList As ServiceList(Of MRxPPReadOnly)
        Get
            Return _MRxPPReadOnlyList
        End Get
        Set(ByVal value As ServiceList(Of MRxPPReadOnly))
            _MRxPPReadOnlyList = value
        End Set
    End Property

    ''' <summary>
    ''' Deleted items are held apart from MRxPPReadOnlyList, and an item can appear in both because
    ''' nothing here checks membership.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property MRxPPReadOnlyDeletedList As ServiceList(Of MRxPPReadOnly)
        Get
            Return _MRxPPReadOnlyDeletedList
        End Get
        Set(ByVal value As ServiceList(Of MRxPPReadOnly))
            _MRxPPReadOnlyDeletedList = value
        End Set
    End Property

End Class
