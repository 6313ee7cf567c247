' Read-only product record for a data contract, with issuance settings, an effective window and
' ProdContainerReadOnly and FRProdReadOnly collections, each beside a deleted list of the same
' type. Containers in ProdContainerReadOnlyList carry their own Prod_ID, so keeping that Guid
' equal to ID here is left to whatever code fills the lists.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()>
Public Class ProductReadOnly
    Inherits WICBusinessObject

#Region " Properties "

    <DataMember()>
    Public Overridable Property ID As System.Guid

    <DataMember()>
    Public Overridable Property FC_ID As System.Guid

    <DataMember()>
    Public Overridable Property Name As String

    ''' <summary>
    ''' SubCategoryNr is a Short, so its values are limited to -32768 through 32767 on both sides of
    ''' the contract.
    ''' </summary>
    <DataMember()>
    Public Overridable Property SubCategoryNr As Short

    <DataMember()>
    Public Overridable Property UOMCd As String

    <DataMember()>
    Public Overridable Property FormulaTypeCd As String

    <DataMember()>
    Public Overridable Property InfantFoodIn As Boolean

    <DataMember()>
    Public Overridable Property AutoSplitAcrossFIIn As Boolean

    <DataMember()>
    Public Overridable Property Man_ID As System.Nullable(Of System.Guid)

    ''' <summary>
    ''' MinimumIssuanceNr defaults to 0 when never set, whereas MultiplierIssuanceNr below and
    ''' BundlePreferenceNr are nullable and read as Nothing when absent.
    ''' </summary>
    <DataMember()>
    Public Overridable Property MinimumIssuanceNr As Decimal

    <DataMember()>
    Public Overridable Property MultiplierIssuanceNr As System.Nullable(Of Decimal)

    <DataMember()>
    Public Overridable Property DecimalBasedIssuanceCd As String

    <DataMember()>
    Public Overridable Property ShortName As String

    <DataMember()>
    Public Overridable Property EffectiveDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property EndDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property ProdContainerReadOnlyList As New ServiceList(Of ProdContainerReadOnly)()

    <DataMember()>
    Public Overridable Property ProdContainerReadOnlyDeletedList As New ServiceList(Of ProdContainerReadOnly)()

    <DataMember()>
    Public Overridable Property FRProdReadOnlyList As New ServiceList(Of FRProdReadOnly)()

    <DataMember()>
    Public Overridable Property FRProdReadOnlyDeletedList As New ServiceList(Of FRProdReadOnly)()

    <DataMember()>
    Public Overridable Property BundlePreferenceNr As System.Nullable(Of Integer)

#End Region
End Class
