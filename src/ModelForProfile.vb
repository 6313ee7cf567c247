' Combines several values in one serializable object: a ProfileID and ModelRxID pair, the
' DefaultModelIn flag found on MRxPPReadOnly, the name, check counts, display order and dates
' found on MRxReadOnly, and a nested list of FoodInModel items. It has no ID property of its own,
' so the two Guids are the only keys it carries. Nothing here copies values from those other
' classes; whoever builds the object fills each property.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class ModelForProfile
    Inherits WICBusinessObject

    Private _Name As String
    ''' <summary>
    ''' Each ChecksNr and FormulaChecksNr count is a Nullable(Of Byte): HasValue is False when no
    ''' count was given, which callers must tell apart from a count of 0, and a given count lies
    ''' within 0 to 255.
    ''' </summary>
    Private _FullChecksNr As Nullable(Of Byte)
    Private _Partial2ChecksNr As Nullable(Of Byte)
    Private _Partial1ChecksNr As Nullable(Of Byte)
    Private _DisplaySeqNr As Byte
    ''' <summary>
    ''' DefaultModelIn is a plain Boolean, so an object received without this member reads as False.
    ''' </summary>
    Private _DefaultModelIn As Boolean
    ''' <summary>
    ''' ProfileID and ModelRxID are Guid structures and cannot be Nothing; when unset they equal
    ''' Guid.Empty.
    ''' </summary>
    Private _ProfileID As System.Guid
    Private _ModelRxID As System.Guid
    Private _FullFormulaChecksNr As Nullable(Of Byte)
    ''' <summary>
    ''' Partial1FormulaChecksNr is declared before Partial2FormulaChecksNr here, the reverse of
    ''' MRxReadOnly; members without an Order are serialized alphabetically, so this order does not
    ''' affect the payload.
    ''' </summary>
    Private _Partial1FormulaChecksNr As Nullable(Of Byte)
    Private _Partial2FormulaChecksNr As Nullable(Of Byte)
    ''' <summary>
    ''' Both dates are non-nullable DateTimeOffset values, so an absent date reads as the type's
    ''' default value, and no rule here keeps EndDt at or after EffectiveDt.
    ''' </summary>
    Private _EffectiveDt As System.DateTimeOffset
    Private _EndDt As System.DateTimeOffset
    ''' <summary>
    ''' FoodInModelList starts empty on a new object, but after deserialization it is Nothing if the
    ''' payload omitted it, because the data contract serializer does not run field initializers.
    ''' </summary>
    Private _FoodInModelList As ServiceList(Of FoodInModel) = New ServiceList(Of FoodInModel)
    Private _FoodInModelDeletedList As ServiceList(Of FoodInModel) = New ServiceList(Of FoodInModel)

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
    Public Overridable Property DefaultModelIn() As Boolean
        Get
            Return _DefaultModelIn
        End Get
        Set(ByVal value As Boolean)
            _DefaultModelIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ProfileID() As System.Guid
        Get
            Return _ProfileID
        End Get
        Set(ByVal value As System.Guid)
            _ProfileID = value
        End Set
    End Property

    <DataMember()> _
   Public Overridable Property ModelRxID() As System.Guid
        Get
            Return _ModelRxID
        End Get
        Set(ByVal value As System.Guid)
            _ModelRxID = value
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
   Public Overridable Property Partial1FormulaChecksNr() As Nullable(Of Byte)
        Get
            Return _Partial1FormulaChecksNr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _Partial1FormulaChecksNr = value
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
    Public Overridable Property EffectiveDt() As System.DateTimeOffset
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal value As System.DateTimeOffset)
            _EffectiveDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EndDt() As System.DateTimeOffset
        Get
            Return _EndDt
        End Get
        Set(ByVal value As System.DateTimeOffset)
            _EndDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodInModelList As ServiceList(Of FoodInModel)
        Get
            Return _FoodInModelList
        End Get
        Set(ByVal value As ServiceList(Of FoodInModel))
            _FoodInModelList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FoodInModelDeletedList As ServiceList(Of FoodInModel)
        Get
            Return _FoodInModelDeletedList
        End Get
        Set(ByVal value As ServiceList(Of FoodInModel))
            ' Assigning a new list replaces the reference, so any code still holding the previous
            ' list no longer affects this object.
            _FoodInModelDeletedList = value
        End Set
    End Property

End Class
