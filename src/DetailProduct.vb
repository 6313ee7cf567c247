' Serializable record for one product entry: description and UPC text, unit and package figures,
' flags, audit stamps, effective and end dates, a sent flag, and two pairs of child collections.
' Each pair keeps current items in one list and removed items in a companion DeletedList, so both
' travel together in the same contract.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class DetailProduct
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As Guid

    <DataMember()> _
    Public Overridable Property PCon_ID As Guid

    <DataMember()> _
    Public Overridable Property Description As String

    <DataMember()> _
    Public Overridable Property UPC As String

    <DataMember()> _
    Public Overridable Property StoredUPC As String

    <DataMember()> _
    Public Overridable Property TypeCd As String

    <DataMember()> _
    Public Overridable Property UnitofMeasureCd As String

    <DataMember()> _
    Public Overridable Property PackageSize As Nullable(Of Decimal)

    <DataMember()> _
    Public Overridable Property BenefitQty As Nullable(Of Decimal)

    <DataMember()> _
    Public Overridable Property BenefitDescription As String

    <DataMember()> _
    Public Overridable Property Quantity As Nullable(Of Decimal)

    ''' <summary>
    ''' ExcludeIn is a three-state Nullable(Of Boolean), unlike GenericIn and
    ''' HidePricesFromVendorIn, so Nothing means the value was never set rather than False.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ExcludeIn As Nullable(Of Boolean)

    <DataMember()> _
    Public Overridable Property GenericIn As Boolean

    <DataMember()> _
    Public Overridable Property Man_ID As Nullable(Of Guid)

    <DataMember()> _
    Public Overridable Property InsertStfpID As Guid

    <DataMember()> _
    Public Overridable Property InsertDt As DateTime

    <DataMember()> _
    Public Overridable Property ModifyStfpID As Guid

    <DataMember()> _
    Public Overridable Property ModifyDt As DateTime

    <DataMember()> _
    Public Overridable Property HidePricesFromVendorIn As Boolean

    <DataMember()> _
    Public Overridable Property EffectiveDt As DateTimeOffset

    ''' <summary>
    ''' EndDt is not nullable, so an unset end date reads as DateTimeOffset.MinValue rather than
    ''' Nothing.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EndDt As DateTimeOffset

    <DataMember()> _
    Public Overridable Property SentIn As Boolean

    <DataMember()> _
    Public Overridable Property SentDtTm As Nullable(Of DateTimeOffset)

    ''' <summary>
    ''' The New initializer gives each list an empty instance on construction.
    ''' DataContractSerializer does not run constructors, so after deserialization a list that is
    ''' absent from the payload is Nothing rather than empty.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property DetailProductPeerGroupList As New ServiceList(Of DetailProductPeerGroup)

    <DataMember()> _
    Public Overridable Property DetailProductPeerGroupDeletedList As New ServiceList(Of DetailProductPeerGroup)

    <DataMember()> _
    Public Overridable Property DetailProductAPLTypeList As New ServiceList(Of DetailProductAPLType)

    <DataMember()> _
    Public Overridable Property DetailProductAPLTypeDeletedList As New ServiceList(Of DetailProductAPLType)


End Class
