Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' <summary>
''' Read-only view of an approved product with its peer-group prices and UPC rebate rates, built by
''' DetailProductReadOnlyConvertor.
''' </summary>
<DataContract()> _
Public Class DetailProductReadOnly
    Inherits WICBusinessObject
#Region " Fields "
    ''' <summary>
    ''' Guid is a value type, so this holds Guid.Empty until the converter or a caller sets it; the
    ''' class itself assigns no field except the list fields, which it initializes with New.
    ''' </summary>
    Private _ID As Guid
    ''' <summary>
    ''' This is a plain Guid rather than a Nullable, so an unset value and Guid.Empty look the same
    ''' to callers; among the Guid fields, only Man_ID is declared Nullable.
    ''' </summary>
    Private _PCon_ID As Guid
    ''' <summary>
    ''' String is a reference type and this field has no initializer, so Description is Nothing
    ''' until assigned; code that formats or compares it should allow for that.
    ''' </summary>
    Private _Description As String
    ''' <summary>
    ''' UPC, StoredUPC and BenefitDescription arrive as Nothing when their columns are null.
    ''' UnitofMeasureCd, TypeCd and ContainerSizeCd arrive as String.Empty instead.
    ''' </summary>
    Private _UPC As String
    Private _UnitofMeasureCd As String
    ''' <summary>
    ''' An empty Nullable among these fields means the column was null, not zero or False.
    ''' </summary>
    Private _PackageSize As Nullable(Of Decimal)
    ''' <summary>
    ''' In Visual Basic, arithmetic on Nullable(Of Decimal) yields Nothing when either operand is
    ''' empty, so PackageSize * Quantity stays empty instead of becoming zero when one column was
    ''' null; for example, 12 and Nothing give Nothing, while 12 and 2 give 24.
    ''' </summary>
    Private _BenefitQty As Nullable(Of Decimal)
    Private _BenefitDescription As String
    Private _Quantity As Nullable(Of Decimal)
    ''' <summary>
    ''' This flag has three states: True, False or empty. Reading Value while HasValue is False
    ''' throws InvalidOperationException, so check HasValue first or use GetValueOrDefault, which
    ''' maps empty to False.
    ''' </summary>
    Private _ExcludeIn As Nullable(Of Boolean)
    ''' <summary>
    ''' Unlike ExcludeIn, this flag is a plain Boolean, so a value that was never set reads as False
    ''' and cannot be told apart from an explicit False.
    ''' </summary>
    Private _GenericIn As Boolean
    Private _ContainerSizeCd As String
    Private _StoredUPC As String
    Private _TypeCd As String
    ''' <summary>
    ''' Defaults to DateTimeOffset.MinValue when not set; EffectiveDt and EndDt are stored
    ''' independently, and nothing here checks that EffectiveDt comes before EndDt.
    ''' </summary>
    Private _EffectiveDt As DateTimeOffset
    ''' <summary>
    ''' EndDt is not nullable here, unlike EndDt on UPCRebateRateRO, so the converter needs a value
    ''' in every product row.
    ''' </summary>
    Private _EndDt As DateTimeOffset
    ''' <summary>
    ''' SentIn and SentDtTm are separate fields that no code in this class keeps in step, so SentIn
    ''' can be True while SentDtTm is empty, or the reverse.
    ''' </summary>
    Private _SentIn As Boolean
    Private _SentDtTm As Nullable(Of DateTimeOffset)
    ''' <summary>
    ''' Declared nullable, but the converter always assigns a value and uses Guid.Empty for a null
    ''' column. HasValue alone therefore does not show that Man_ID is set.
    ''' </summary>
    Private _Man_ID As Nullable(Of Guid)
    ''' <summary>
    ''' This is a plain Boolean that defaults to False; the class only carries the flag and does
    ''' nothing itself to hide any price in the bound lists.
    ''' </summary>
    Private _HidePricesFromVendorIn As Boolean
    ''' <summary>
    ''' The audit stamps use DateTime, unlike EffectiveDt and EndDt, which use DateTimeOffset, so
    ''' they carry no offset; unset values read as Guid.Empty and DateTime.MinValue.
    ''' </summary>
    Private _InsertStfpID As Guid
    Private _InsertDt As DateTime
    Private _ModifyStfpID As Guid
    Private _ModifyDt As DateTime

#End Region
#Region " Overridable Properties "

    ''' <summary>
    ''' DataMember names default to the property names; renaming any property here breaks clients
    ''' built against the existing contract.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As Guid)
            ' Every setter in this region stores its argument as given, with no validation,
            ' trimming or change tracking; because each property is Overridable, a derived class
            ' can add such checks by overriding it.
            _ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PCon_ID() As Guid
        Get
            Return _PCon_ID
        End Get
        Set(ByVal Value As Guid)
            _PCon_ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property UPC() As String
        Get
            Return _UPC
        End Get
        Set(ByVal Value As String)
            _UPC = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property UnitofMeasureCd() As String
        Get
            Return _UnitofMeasureCd
        End Get
        Set(ByVal Value As String)
            _UnitofMeasureCd = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PackageSize() As Nullable(Of Decimal)
        Get
            Return _PackageSize
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            _PackageSize = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property BenefitQty() As Nullable(Of Decimal)
        Get
            Return _BenefitQty
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            _BenefitQty = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property BenefitDescription() As String
        Get
            Return _BenefitDescription
        End Get
        Set(ByVal Value As String)
            _BenefitDescription = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Quantity() As Nullable(Of Decimal)
        Get
            Return _Quantity
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            _Quantity = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ExcludeIn() As Nullable(Of Boolean)
        Get
            Return _ExcludeIn
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            _ExcludeIn = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property GenericIn() As Boolean
        Get
            Return _GenericIn
        End Get
        Set(ByVal Value As Boolean)
            _GenericIn = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ContainerSizeCd() As String
        Get
            Return _ContainerSizeCd
        End Get
        Set(ByVal Value As String)
            _ContainerSizeCd = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property StoredUPC() As String
        Get
            Return _StoredUPC
        End Get
        Set(ByVal Value As String)
            _StoredUPC = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property TypeCd() As String
        Get
            Return _TypeCd
        End Get
        Set(ByVal Value As String)
            _TypeCd = Value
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

    <DataMember()> _
    Public Overridable Property EndDt() As DateTimeOffset
        Get
            Return _EndDt
        End Get
        Set(ByVal Value As DateTimeOffset)
            _EndDt = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property SentIn() As Boolean
        Get
            Return _SentIn
        End Get
        Set(ByVal Value As Boolean)
            _SentIn = Value
        End Set
    End Property

    ''' <summary>
    ''' Global.System.Nullable names the same type as the Nullable used on the other fields; the
    ''' prefix only anchors the name lookup at the root namespace, so the serialized type is the
    ''' same.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property SentDtTm() As Global.System.Nullable(Of DateTimeOffset)
        Get
            Return _SentDtTm
        End Get
        Set(ByVal Value As Global.System.Nullable(Of DateTimeOffset))
            _SentDtTm = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Man_ID() As Global.System.Nullable(Of Guid)
        Get
            Return _Man_ID
        End Get
        Set(ByVal Value As Global.System.Nullable(Of Guid))
            _Man_ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property HidePricesFromVendorIn() As Boolean
        Get
            Return _HidePricesFromVendorIn
        End Get
        Set(ByVal Value As Boolean)
            _HidePricesFromVendorIn = Value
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
    Public Overridable Property InsertDt() As DateTime
        Get
            Return _InsertDt
        End Get
        Set(ByVal Value As DateTime)
            _InsertDt = Value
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

    <DataMember()> _
    Public Overridable Property ModifyDt() As DateTime
        Get
            Return _ModifyDt
        End Get
        Set(ByVal Value As DateTime)
            _ModifyDt = Value
        End Set
    End Property

#End Region

#Region " Bound Object Lists "
    ''' <summary>
    ''' These lists start empty on construction but are Nothing after deserialization unless the
    ''' sender included them, because DataContractSerializer skips field initializers.
    ''' </summary>
    Private _UPCRebateRateROList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO)

    ''' <summary>
    ''' The setter keeps whatever reference it is given, including Nothing, and makes no copy here,
    ''' so code that still holds the list it passed in sees later changes made through this
    ''' property.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property UPCRebateRateROList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO)
        Get
            Return _UPCRebateRateROList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO))
            _UPCRebateRateROList = Value
        End Set
    End Property

    ''' <summary>
    ''' The load in DetailProductReadOnlyConvertor does not fill the deleted lists.
    ''' LoadUPCRebateRateROList deletes the table rows whose IDs appear in a list of this kind.
    ''' </summary>
    Private _UPCRebateRateRODeletedList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO)

    ''' <summary>
    ''' This is a separate instance from UPCRebateRateROList, and this class never moves items
    ''' between the two, so adding a rate here leaves it in the main list unless the caller also
    ''' removes it there.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property UPCRebateRateRODeletedList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO)
        Get
            Return _UPCRebateRateRODeletedList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO))
            _UPCRebateRateRODeletedList = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by the converter with only the peer-group rows related to this product's dataset row.
    ''' </summary>
    Private _DetailProductPeerGroupReadOnlyList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly)

    ''' <summary>
    ''' This follows the same contract as the UPC rate list: it starts as an empty list, can be
    ''' replaced or set to Nothing through the setter, and is serialized under the property name.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property DetailProductPeerGroupReadOnlyList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly)
        Get
            Return _DetailProductPeerGroupReadOnlyList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly))
            _DetailProductPeerGroupReadOnlyList = Value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with DetailProductPeerGroupReadOnlyList the way UPCRebateRateRODeletedList pairs with
    ''' the UPC rate list; nothing in this class adds to it, so it holds only what a caller puts
    ''' there.
    ''' </summary>
    Private _DetailProductPeerGroupReadOnlyDeletedList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly)

    <DataMember()> _
    Public Overridable Property DetailProductPeerGroupReadOnlyDeletedList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly)
        Get
            Return _DetailProductPeerGroupReadOnlyDeletedList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly))
            _DetailProductPeerGroupReadOnlyDeletedList = Value
        End Set
    End Property


#End Region


End Class
