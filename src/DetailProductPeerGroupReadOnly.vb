' Carries one peer-group price record for a detail product as a serializable business object built
' on the shared base class. DetailProductReadOnlyConvertor fills it from a
' DetailProductPeerGroupReadOnlyRow and adds it to the owning product's
' DetailProductPeerGroupReadOnlyList. Each property only stores and returns its backing field,
' with no validation or conversion. The nullable fields are the ones where the convertor checks
' the source column for null, so Nothing there means the column was empty.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class DetailProductPeerGroupReadOnly
    Inherits WICBusinessObject
#Region " Fields "
    Private _ID As Guid
    Private _DP_ID As Guid
    Private _PG_ID As Guid
    ''' <summary>
    ''' SubCatLevelIn, StandardDeviation and SentDtTm are the only nullable fields, and the
    ''' convertor leaves them Nothing when their columns are null. It copies the remaining fields
    ''' straight from the row.
    ''' </summary>
    Private _SubCatLevelIn As Nullable(Of Boolean)
    Private _PriceAmt As Decimal
    Private _StandardDeviation As Nullable(Of Decimal)
    Private _Factor As Decimal
    Private _EffectiveDt As DateTimeOffset
    Private _SentIn As Boolean
    Private _SentDtTm As Nullable(Of DateTimeOffset)
    Private _InsertDt As DateTime
    Private _InsertStfpID As Guid
    Private _ModifyDt As DateTime
    Private _ModifyStfpID As Guid

#End Region

#Region " Overridable Properties "

    ''' <summary>
    ''' Every property is Overridable and marked DataMember, so it is written and read by the data
    ''' contract serializer and a subclass can override get or set.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ID() As Global.System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As System.Guid)
            _ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property DP_ID() As Global.System.Guid
        Get
            Return _DP_ID
        End Get
        Set(ByVal Value As System.Guid)
            _DP_ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PG_ID() As Global.System.Guid
        Get
            Return _PG_ID
        End Get
        Set(ByVal Value As System.Guid)
            _PG_ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property SubCatLevelIn() As Global.System.Nullable(Of Boolean)
        Get
            Return _SubCatLevelIn
        End Get
        Set(ByVal Value As Global.System.Nullable(Of Boolean))
            _SubCatLevelIn = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PriceAmt() As Decimal
        Get
            Return _PriceAmt
        End Get
        Set(ByVal Value As Decimal)
            _PriceAmt = Value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing StandardDeviation differs from a deviation of 0, so callers must test HasValue
    ''' before using Value.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property StandardDeviation() As Global.System.Nullable(Of Decimal)
        Get
            Return _StandardDeviation
        End Get
        Set(ByVal Value As Global.System.Nullable(Of Decimal))
            _StandardDeviation = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Factor() As Decimal
        Get
            Return _Factor
        End Get
        Set(ByVal Value As Decimal)
            _Factor = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EffectiveDt() As DateTimeOffset
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EffectiveDt = Value
        End Set
    End Property

    ''' <summary>
    ''' SentIn and SentDtTm are stored independently, and nothing in this class keeps them
    ''' consistent with each other.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property SentIn() As Boolean
        Get
            Return _SentIn
        End Get
        Set(ByVal Value As Boolean)
            _SentIn = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property SentDtTm() As Global.System.Nullable(Of DateTimeOffset)
        Get
            Return _SentDtTm
        End Get
        Set(ByVal Value As Global.System.Nullable(Of DateTimeOffset))
            _SentDtTm = Value
        End Set
    End Property

    ''' <summary>
    ''' InsertDt and ModifyDt are plain DateTime values without an offset, unlike EffectiveDt and
    ''' SentDtTm, and this class does no conversion between them.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property InsertDt() As DateTime
        Get
            Return _InsertDt
        End Get
        Set(ByVal Value As DateTime)
            _InsertDt = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property InsertStfpID() As Guid
        Get
            Return _InsertStfpID
        End Get
        Set(ByVal Value As Guid)
            _InsertStfpID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyDt() As DateTime
        Get
            Return _ModifyDt
        End Get
        Set(ByVal Value As DateTime)
            _ModifyDt = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyStfpID() As Guid
        Get
            Return _ModifyStfpID
        End Get
        Set(ByVal Value As Guid)
            _ModifyStfpID = Value
        End Set
    End Property

#End Region


End Class
