' Read-only shape of a product container sent over a data contract: units per container, price
' override bounds, prorate percentages and flags, an effective window, and MPContainerReadOnly,
' DetailProductReadOnly and FIRebateRateRO collections, each with a same-typed deleted list.
' Prod_ID refers back to an owning product by Guid, while ProductReadOnly holds these containers
' in its own list, so a graph can carry both sides of the link.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class ProdContainerReadOnly
    Inherits WICBusinessObject

#Region " Properties "

    <DataMember()>
    Public Overridable Property ID As System.Guid

    <DataMember()>
    Public Overridable Property Prod_ID As System.Guid

    <DataMember()>
    Public Overridable Property UnitsPerContainerNr As Decimal

    <DataMember()>
    Public Overridable Property ContainerSizeCd As String

    <DataMember()>
    Public Overridable Property FIDc As String

    ''' <summary>
    ''' Nullable members such as this one read as Nothing when unset, unlike the Decimal and Boolean
    ''' members, which fall back to 0 and False.
    ''' </summary>
    <DataMember()>
    Public Overridable Property PreparedSizeNr As System.Nullable(Of Decimal)

    <DataMember()>
    Public Overridable Property OPCon_ID As System.Nullable(Of System.Guid)

    <DataMember()>
    Public Overridable Property OPCon_OptEquivalentRt As System.Nullable(Of Decimal)

    <DataMember()>
    Public Overridable Property MaxOverridePriceAmt As System.Nullable(Of Decimal)

    ''' <summary>
    ''' The two override bounds are independent nullables; no check here keeps the minimum at or
    ''' below the maximum.
    ''' </summary>
    <DataMember()>
    Public Overridable Property MinOverridePriceAmt As System.Nullable(Of Decimal)

    <DataMember()>
    Public Overridable Property DirectShipCandidateIn As Boolean

    <DataMember()>
    Public Overridable Property PriceResendIn As Boolean

    <DataMember()>
    Public Overridable Property CombineAverageIn As Boolean

    <DataMember()>
    Public Overridable Property ProrateToZeroIn As Boolean

    <DataMember()>
    Public Overridable Property Prorate2Pct As Decimal

    <DataMember()>
    Public Overridable Property Prorate1Pct As Decimal

    ''' <summary>
    ''' EffectiveDt and EndDt are non-nullable, so an unset value reads as DateTimeOffset.MinValue
    ''' rather than Nothing.
    ''' </summary>
    <DataMember()>
    Public Overridable Property EffectiveDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property EndDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property AllowWithInfantIn As Boolean

    <DataMember()>
    Public Overridable Property MPContainerReadOnlyList As New ServiceList(Of MPContainerReadOnly)()

    <DataMember()>
    Public Overridable Property MPContainerReadOnlyDeletedList As New ServiceList(Of MPContainerReadOnly)()

    <DataMember()>
    Public Overridable Property DetailProductReadOnlyList As New ServiceList(Of DetailProductReadOnly)()

    <DataMember()>
    Public Overridable Property DetailProductReadOnlyDeletedList As New ServiceList(Of DetailProductReadOnly)()

    <DataMember()>
    Public Overridable Property FIRebateRateROList As New ServiceList(Of FIRebateRateRO)()

    <DataMember()>
    Public Overridable Property FIRebateRateRODeletedList As New ServiceList(Of FIRebateRateRO)()

#End Region
End Class
