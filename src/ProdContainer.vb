Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' -----------------------------------------------------------------------------
''' Project	 : WIC.Services.FoodManagement.BusinessObjects
''' Class	 : ProdContainer
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The object representation of the ProdContainer business entity.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<DataContractAttribute()> _
Public Class ProdContainer
    Inherits WICBusinessObject

#Region "Private Members"
    ''' <summary>
    ''' Every field is a plain holder with no validation. Guids default to Guid.Empty, Decimals
    ''' to 0 and Booleans to False.
    ''' </summary>
    Private _ID As Guid
    ''' <summary>
    ''' Prod_ID holds only a Guid key; nothing in this class loads or checks the entity it names,
    ''' and an unset key cannot be told apart here from one set to Guid.Empty on purpose.
    ''' </summary>
    Private _Prod_ID As Guid
    ''' <summary>
    ''' UnitsPerContainerNr is a plain Decimal, so an unset value reads as 0 rather than as
    ''' absent.
    ''' </summary>
    Private _UnitsPerContainerNr As Decimal
    ''' <summary>
    ''' String fields start as Nothing and are stored exactly as given, with no trimming, case
    ''' folding or length check in either accessor.
    ''' </summary>
    Private _ContainerSizeCd As String
    Private _FIDc As String
    ''' <summary>
    ''' For Nullable members, Nothing is a distinct value from 0. Callers must test HasValue
    ''' before reading Value, or an InvalidOperationException follows.
    ''' </summary>
    Private _PreparedSizeNr As Nullable(Of Decimal)
    ''' <summary>
    ''' OPCon_ID and OPCon_OptEquivalentRt are set separately. Nothing here requires both or
    ''' neither to have a value.
    ''' </summary>
    Private _OPCon_ID As Nullable(Of Guid)
    ''' <summary>
    ''' Like OPCon_ID, this rate is Nullable, so Nothing and 0 are two different stored states that
    ''' a caller must treat separately.
    ''' </summary>
    Private _OPCon_OptEquivalentRt As Nullable(Of Decimal)
    ''' <summary>
    ''' MaxOverridePriceAmt and MinOverridePriceAmt are independent fields. This class applies
    ''' no rule between them.
    ''' </summary>
    Private _MaxOverridePriceAmt As Nullable(Of Decimal)
    ''' <summary>
    ''' The insert and modify stamps are ordinary settable members, and this class never fills them
    ''' in, so they hold whatever the caller or service assigns.
    ''' </summary>
    Private _InsertStfpID As Guid
    ''' <summary>
    ''' These stamps are Date rather than DateTimeOffset, so they carry no offset, and an unset one
    ''' reads as Date.MinValue.
    ''' </summary>
    Private _InsertDt As Date
    Private _ModifyStfpID As Guid
    Private _ModifyDt As Date
    ''' <summary>
    ''' The four flags below are non-nullable, so a sender that omits one leaves it False, and False
    ''' cannot be told apart from unset.
    ''' </summary>
    Private _DirectShipCandidateIn As Boolean
    Private _PriceResendIn As Boolean
    Private _CombineAverageIn As Boolean
    Private _ProrateToZeroIn As Boolean
    ''' <summary>
    ''' Prorate2Pct and Prorate1Pct are non-nullable, so an unset percentage is 0.
    ''' </summary>
    Private _Prorate2Pct As Decimal
    Private _Prorate1Pct As Decimal
    ''' <summary>
    ''' DateTimeOffset carries its offset across the wire. An unset value is
    ''' DateTimeOffset.MinValue.
    ''' </summary>
    Private _EffectiveDt As DateTimeOffset
    ''' <summary>
    ''' An unset EndDt is DateTimeOffset.MinValue, so if EffectiveDt is set to a real date and EndDt
    ''' is left unset, EndDt compares as earlier than EffectiveDt.
    ''' </summary>
    Private _EndDt As DateTimeOffset
    ''' <summary>
    ''' MinOverridePriceAmt is declared apart from MaxOverridePriceAmt, but both are Nullable, so
    ''' all four has-value and no-value combinations can occur.
    ''' </summary>
    Private _MinOverridePriceAmt As Nullable(Of Decimal)
    Private _AllowWithInfantIn As Boolean
    ''' <summary>
    ''' These initializers do not run on deserialization. A list the sender omitted arrives as
    ''' Nothing.
    ''' </summary>
    Private _ContainerPeerGroupList As New ServiceList(Of ContainerPeerGroup)
    ''' <summary>
    ''' Each child type has a live list and a separate deleted list, and this class never moves
    ''' items between them or checks that an item sits in only one.
    ''' </summary>
    Private _ContainerPeerGroupDeletedList As New ServiceList(Of ContainerPeerGroup)
    Private _DetailProductList As New ServiceList(Of DetailProduct)
    Private _DetailProductDeletedList As New ServiceList(Of DetailProduct)
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' DataMember has no Name or Order here, so the wire name is the property name and the order
    ''' follows the DataContractSerializer default, which sorts these members alphabetically;
    ''' renaming a property changes the contract.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ID() As Guid
        Get
            ' Every accessor is Overridable, so a subclass can replace it, and code that reads the
            ' property may then get the override's value rather than this field.
            Return _ID
        End Get
        Set(ByVal value As Guid)
            _ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Prod_ID() As Guid
        Get
            Return _Prod_ID
        End Get
        Set(ByVal value As Guid)
            _Prod_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property UnitsPerContainerNr() As Decimal
        Get
            ' Nothing here prevents a value of 0 or a negative value, so any arithmetic that
            ' divides by this count must handle 0 itself.
            Return _UnitsPerContainerNr
        End Get
        Set(ByVal value As Decimal)
            _UnitsPerContainerNr = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ContainerSizeCd() As String
        Get
            Return _ContainerSizeCd
        End Get
        Set(ByVal value As String)
            _ContainerSizeCd = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FIDc() As String
        Get
            Return _FIDc
        End Get
        Set(ByVal value As String)
            _FIDc = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here means the member has no value, which differs from a stored 0.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property PreparedSizeNr() As Nullable(Of Decimal)
        Get
            Return _PreparedSizeNr
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _PreparedSizeNr = value
        End Set
    End Property

    ''' <summary>
    ''' A Nullable Guid has two empty-looking states: Nothing, meaning no value, and Guid.Empty,
    ''' which HasValue reports as a real value.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property OPCon_ID() As Nullable(Of Guid)
        Get
            Return _OPCon_ID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            _OPCon_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property OPCon_OptEquivalentRt() As Nullable(Of Decimal)
        Get
            Return _OPCon_OptEquivalentRt
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _OPCon_OptEquivalentRt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MaxOverridePriceAmt() As Nullable(Of Decimal)
        Get
            ' Assigning Nothing clears the limit, while assigning 0 stores a real limit of 0, and
            ' the getter returns either one unchanged.
            Return _MaxOverridePriceAmt
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _MaxOverridePriceAmt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property InsertStfpID() As Guid
        Get
            Return _InsertStfpID
        End Get
        Set(ByVal value As Guid)
            _InsertStfpID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property InsertDt() As Date
        Get
            ' The stored Date is returned unchanged, and an unset one is Date.MinValue, which a
            ' caller can test for to see that no insert stamp was set.
            Return _InsertDt
        End Get
        Set(ByVal value As Date)
            _InsertDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyStfpID() As Guid
        Get
            Return _ModifyStfpID
        End Get
        Set(ByVal value As Guid)
            _ModifyStfpID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyDt() As Date
        Get
            Return _ModifyDt
        End Get
        Set(ByVal value As Date)
            _ModifyDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property DirectShipCandidateIn() As Boolean
        Get
            Return _DirectShipCandidateIn
        End Get
        Set(ByVal value As Boolean)
            _DirectShipCandidateIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PriceResendIn() As Boolean
        Get
            Return _PriceResendIn
        End Get
        Set(ByVal value As Boolean)
            _PriceResendIn = value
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
    Public Overridable Property ProrateToZeroIn() As Boolean
        Get
            Return _ProrateToZeroIn
        End Get
        Set(ByVal value As Boolean)
            _ProrateToZeroIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Prorate2Pct() As Decimal
        Get
            ' The value is stored as given; nothing limits it to 0 through 100 or ties it to
            ' Prorate1Pct or ProrateToZeroIn.
            Return _Prorate2Pct
        End Get
        Set(ByVal value As Decimal)
            _Prorate2Pct = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Prorate1Pct() As Decimal
        Get
            Return _Prorate1Pct
        End Get
        Set(ByVal value As Decimal)
            _Prorate1Pct = value
        End Set
    End Property

    ''' <summary>
    ''' No ordering between EffectiveDt and EndDt is enforced by this class.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EffectiveDt() As DateTimeOffset
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal value As DateTimeOffset)
            _EffectiveDt = value
        End Set
    End Property

    ''' <summary>
    ''' Comparisons between DateTimeOffset values use the UTC instant, so an EffectiveDt and an
    ''' EndDt with different offsets compare by the moment each one names.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EndDt() As DateTimeOffset
        Get
            Return _EndDt
        End Get
        Set(ByVal value As DateTimeOffset)
            _EndDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property MinOverridePriceAmt() As Nullable(Of Decimal)
        Get
            Return _MinOverridePriceAmt
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _MinOverridePriceAmt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property AllowWithInfantIn() As Boolean
        Get
            Return _AllowWithInfantIn
        End Get
        Set(ByVal value As Boolean)
            _AllowWithInfantIn = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ContainerPeerGroupList() As ServiceList(Of ContainerPeerGroup)
        Get
            ' The getter returns the live list, so items a caller adds or removes change this
            ' object directly and are sent with it.
            Return _ContainerPeerGroupList
        End Get
        Set(ByVal value As ServiceList(Of ContainerPeerGroup))
            ' The setter replaces the reference, so a list fetched earlier is cut off from this
            ' object; Nothing is accepted, and later reads then return Nothing.
            _ContainerPeerGroupList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ContainerPeerGroupDeletedList() As ServiceList(Of ContainerPeerGroup)
        Get
            ' Like the live list, this deleted list can be Nothing after deserialization or after
            ' Nothing is assigned, so check it before enumerating.
            Return _ContainerPeerGroupDeletedList
        End Get
        Set(ByVal value As ServiceList(Of ContainerPeerGroup))
            _ContainerPeerGroupDeletedList = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property DetailProductList() As ServiceList(Of DetailProduct)
        Get
            ' The getter returns the live DetailProduct list, and nothing here keeps it free of
            ' duplicates or of entries that also appear in DetailProductDeletedList.
            Return _DetailProductList
        End Get
        Set(ByVal value As ServiceList(Of DetailProduct))
            _DetailProductList = value
        End Set
    End Property

    <DataMember()> _
       Public Overridable Property DetailProductDeletedList() As ServiceList(Of DetailProduct)
        Get
            ' This is the last member of the contract, and its setter, like the others, stores any
            ' reference it receives, including Nothing, without copying it.
            Return _DetailProductDeletedList
        End Get
        Set(ByVal value As ServiceList(Of DetailProduct))
            _DetailProductDeletedList = value
        End Set
    End Property

#End Region

End Class
