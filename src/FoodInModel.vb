' Flattens container, category, product, prorating and issuance fields into one serializable
' data-contract record. It only holds state. Every property is marked DataMember and Overridable,
' so each is serialized and a subclass can replace any accessor.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodInModel:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property OddEvenCd As String

  <DataMember()> _
  Public Overridable Property FIDc As String

  <DataMember()> _
  Public Overridable Property ContainerID As System.Guid

  <DataMember()> _
  Public Overridable Property FormulaTypeCd As String

  <DataMember()> _
  Public Overridable Property InfantFoodIn As Boolean

  <DataMember()> _
  Public Overridable Property AutoSplitAcrossFIIn As Boolean

  <DataMember()> _
  Public Overridable Property FC_ID As System.Guid

  ''' <summary>
  ''' Typed Short, unlike CategoryNr below, which is a Byte. A sub-category number can therefore be
  ''' negative or above 255.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property SubCategoryNr As Short

  <DataMember()> _
  Public Overridable Property ModelRxID As System.Guid

  <DataMember()> _
  Public Overridable Property ProductName As String

  <DataMember()> _
  Public Overridable Property CategoryName As String

  ''' <summary>
  ''' Byte range is 0 to 255, and a fresh instance holds 0.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property CategoryNr As Byte

  <DataMember()> _
  Public Overridable Property FormulaIn As Boolean

  ''' <summary>
  ''' This flag, MedicalFoodIn and CashValueVoucherIn are nullable Booleans. InfantFoodIn, FormulaIn
  ''' and the other flags are plain Booleans that default to False.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property ExemptInfantFormulaIn As System.Nullable(Of Boolean)

  <DataMember()> _
  Public Overridable Property MedicalFoodIn As System.Nullable(Of Boolean)

  <DataMember()> _
  Public Overridable Property UOMCd As String

  <DataMember()> _
  Public Overridable Property CategoryID As System.Guid

  <DataMember()> _
  Public Overridable Property DirectShipCandidateIn As Boolean

  <DataMember()> _
  Public Overridable Property ContainerSizeCd As String

  <DataMember()> _
  Public Overridable Property CashValueVoucherIn As System.Nullable(Of Boolean)

  ''' <summary>
  ''' Nullable Byte, so Nothing can be told apart from 0.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property StartFINr As System.Nullable(Of Byte)

  <DataMember()> _
  Public Overridable Property MinimumIssuanceNr As Decimal

  ''' <summary>
  ''' Nullable, unlike MinimumIssuanceNr above, which holds 0 when unset.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property MultiplierIssuanceNr As System.Nullable(Of Decimal)

  <DataMember()> _
  Public Overridable Property CombineAverageIn As Boolean

  <DataMember()> _
  Public Overridable Property ProrateToZeroIn As Boolean

  ''' <summary>
  ''' The Pct and ItemQt pairs are declared 2 before 1. DataContractSerializer orders members
  ''' alphabetically by default, not by declaration order, so the serialized order differs from this
  ''' listing.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property Prorate2Pct As Decimal

  <DataMember()> _
  Public Overridable Property Prorate1Pct As Decimal

  <DataMember()> _
  Public Overridable Property FullItemQt As Decimal

  <DataMember()> _
  Public Overridable Property Partial2ItemQt As Decimal

  <DataMember()> _
  Public Overridable Property Partial1ItemQt As Decimal

  <DataMember()> _
  Public Overridable Property DecimalBasedIssuanceCd As String

#End Region

#Region " Constructor "

#End Region

End Class
