' Represents one product as a data contract. It holds identifiers, names, a sub-category number,
' code strings, two indicator flags, issuance amounts, audit fields, an effective/end date pair
' and an optional bundle preference. It inherits WICBusinessObject and also holds a list of
' ProdContainer children plus a second ProdContainer list. Both lists are serialized with the
' product, so the product and its containers cross the service boundary as one object graph. All
' properties are plain Overridable get/set pairs marked DataMember, and no method validates or
' relates the values, so rules between values, such as the ordering of EffectiveDt and EndDt, are
' not enforced here.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' -----------------------------------------------------------------------------
''' Project	 : WIC.Services.FoodManagement.BusinessObjects
''' Class	 : Product
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The object representation of the Product business entity.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<DataContractAttribute()> _
Public Class Product
    Inherits WICBusinessObject

#Region "Private Members"
    Private _ID As Guid
    ''' <summary>
    ''' FC_ID is a required Guid, while Man_ID below is Nullable(Of Guid); only the latter can be
    ''' left without a value.
    ''' </summary>
    Private _FC_ID As Guid
    Private _Name As String
    ''' <summary>
    ''' The Short type limits SubCategoryNr to -32768 through 32767.
    ''' </summary>
    Private _SubCategoryNr As Short
    Private _UOMCd As String
    Private _DecimalBasedIssuanceCd As String
    Private _FormulaTypeCd As String
    ''' <summary>
    ''' Both Boolean indicators default to False when unset; being non-nullable, they cannot record
    ''' an unknown state.
    ''' </summary>
    Private _InfantFoodIn As Boolean
    Private _AutoSplitAcrossFIIn As Boolean
    Private _Man_ID As Nullable(Of Guid)
    ''' <summary>
    ''' MinimumIssuanceNr is a plain Decimal that defaults to 0, whereas MultiplierIssuanceNr is
    ''' nullable. A missing multiplier (HasValue False) is therefore distinct from a multiplier of
    ''' 0.
    ''' </summary>
    Private _MinimumIssuanceNr As Decimal
    Private _MultiplierIssuanceNr As Nullable(Of Decimal)
    Private _InsertStfpID As Guid
    Private _InsertDt As Date
    Private _ModifyStfpID As Guid
    Private _ModifyDt As Date
    Private _ShortName As String
    ''' <summary>
    ''' EffectiveDt and EndDt use DateTimeOffset and keep the offset they were assigned with, unlike
    ''' the Date-typed InsertDt and ModifyDt. Comparing two DateTimeOffset values compares instants,
    ''' so 10:00 +02:00 equals 08:00 +00:00.
    ''' </summary>
    Private _EffectiveDt As DateTimeOffset
    Private _EndDt As DateTimeOffset
    ''' <summary>
    ''' Both container lists are created empty on construction. DataContractSerializer does not run
    ''' field initializers, so either list can be Nothing after deserializing data that omits it.
    ''' </summary>
    Private _ProdContainerList As New ServiceList(Of ProdContainer)
    Private _ProdContainerDeletedList As New ServiceList(Of ProdContainer)
''' <summary>
''' Nullable(Of Integer), so a product can carry no bundle preference at all. Check HasValue before
''' reading Value, which throws InvalidOperationException when there is no value.
''' </summary>
Private _BundlePreferenceNr As Nullable(Of Integer)
#End Region

#Region "Public Properties"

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
Public Overridable Property FC_ID() As Guid
  Get
    Return _FC_ID
  End Get
  Set(ByVal value As Guid)
    _FC_ID = value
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
Public Overridable Property SubCategoryNr() As Short
  Get
    Return _SubCategoryNr
  End Get
  Set(ByVal value As Short)
    _SubCategoryNr = value
  End Set
End Property

<DataMember()> _
Public Overridable Property UOMCd() As String
  Get
    Return _UOMCd
  End Get
  Set(ByVal value As String)
    _UOMCd = value
  End Set
End Property

<DataMember()> _
Public Overridable Property DecimalBasedIssuanceCd() As String
  Get
    Return _DecimalBasedIssuanceCd
  End Get
  Set(ByVal value As String)
    _DecimalBasedIssuanceCd = value
  End Set
End Property

<DataMember()> _
Public Overridable Property FormulaTypeCd() As String
  Get
    Return _FormulaTypeCd
  End Get
  Set(ByVal value As String)
    _FormulaTypeCd = value
  End Set
End Property

<DataMember()> _
Public Overridable Property InfantFoodIn() As Boolean
  Get
    Return _InfantFoodIn
  End Get
  Set(ByVal value As Boolean)
    _InfantFoodIn = value
  End Set
End Property

<DataMember()> _
Public Overridable Property AutoSplitAcrossFIIn() As Boolean
  Get
    Return _AutoSplitAcrossFIIn
  End Get
  Set(ByVal value As Boolean)
    _AutoSplitAcrossFIIn = value
  End Set
End Property

<DataMember()> _
Public Overridable Property Man_ID() As Nullable(Of Guid)
  Get
    Return _Man_ID
  End Get
  Set(ByVal value As Nullable(Of Guid))
    _Man_ID = value
  End Set
End Property

<DataMember()> _
Public Overridable Property MinimumIssuanceNr() As Decimal
  Get
    Return _MinimumIssuanceNr
  End Get
  Set(ByVal value As Decimal)
    _MinimumIssuanceNr = value
  End Set
End Property

<DataMember()> _
Public Overridable Property MultiplierIssuanceNr() As Nullable(Of Decimal)
  Get
    Return _MultiplierIssuanceNr
  End Get
  Set(ByVal value As Nullable(Of Decimal))
    _MultiplierIssuanceNr = value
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
Public Overridable Property ShortName() As String
  Get
    Return _ShortName
  End Get
  Set(ByVal value As String)
    _ShortName = value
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
''' The getter returns the live list, so adding a container through it changes this product
''' directly. The setter replaces the reference without copying.
''' </summary>
<DataMember()> _
Public Overridable Property ProdContainerList() As ServiceList(Of ProdContainer)
  Get
    Return _ProdContainerList
  End Get
  Set(ByVal value As ServiceList(Of ProdContainer))
    _ProdContainerList = value
  End Set
End Property

<DataMember()> _
Public Overridable Property ProdContainerDeletedList() As ServiceList(Of ProdContainer)
  Get
    Return _ProdContainerDeletedList
  End Get
  Set(ByVal value As ServiceList(Of ProdContainer))
    _ProdContainerDeletedList = value
  End Set
End Property

<DataMember()> _
 Public Overridable Property BundlePreferenceNr() As Nullable(Of Integer)
    Get
        Return _BundlePreferenceNr
    End Get
    Set(ByVal value As Nullable(Of Integer))
        _BundlePreferenceNr = value
    End Set
End Property

#End Region

End Class
