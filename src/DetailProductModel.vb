' Defines a data-contract record for one detail product. It is serialized member by member through
' its DataMember properties and holds two nested lists of UPCRebateRateModel entries.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class DetailProductModel
    Inherits WICBusinessObject

    ''' <summary>
    ''' Only members marked DataMember are serialized, so a property added without the attribute
    ''' silently drops out of the contract.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property PCon_ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property Description() As String
    <DataMember()> _ 
    Public Overridable Property UPC() As String
    <DataMember()> _ 
    Public Overridable Property UnitofMeasureCd() As String
    ''' <summary>
    ''' PackageSize, BenefitQty and Quantity are nullable, so an absent value travels as Nothing
    ''' rather than as zero.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property PackageSize() As System.Nullable(Of Decimal)
    <DataMember()> _ 
    Public Overridable Property BenefitQty() As System.Nullable(Of Decimal)
    <DataMember()> _ 
    Public Overridable Property BenefitDescription() As String
    <DataMember()> _ 
    Public Overridable Property Quantity() As System.Nullable(Of Decimal)
    ''' <summary>
    ''' ExcludeIn has three states (True, False, Nothing), while GenericIn below is a plain Boolean
    ''' that defaults to False.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ExcludeIn() As System.Nullable(Of Boolean)
    <DataMember()> _ 
    Public Overridable Property GenericIn() As Boolean
    <DataMember()> _ 
    Public Overridable Property StoredUPC() As String
    <DataMember()> _ 
    Public Overridable Property TypeCd() As String
    ''' <summary>
    ''' These dates are not nullable, so an unset value is DateTimeOffset.MinValue rather than
    ''' Nothing.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EffectiveDt() As System.DateTimeOffset
    <DataMember()> _
    Public Overridable Property EndDt() As System.DateTimeOffset
    
    ''' <summary>
    ''' Initializers give each new instance empty lists, but DataContractSerializer skips them, so a
    ''' list absent from the payload deserializes as Nothing.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property UPCRebateRateModelList() As ServiceList(Of UPCRebateRateModel) = New ServiceList(Of UPCRebateRateModel)()
    <DataMember()> _ 
    Public Overridable Property UPCRebateRateModelDeletedList() As ServiceList(Of UPCRebateRateModel) = New ServiceList(Of UPCRebateRateModel)()
End Class
