' Pairs a profile identifier with one food rule's name, three decimal constraint numbers and date
' range. It also carries two FoodInFoodRule lists: one of entries and one named for deletions. The
' class holds only state.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodRuleForProfile:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property ProfileID As System.Guid

  <DataMember()> _
  Public Overridable Property MaxConstraintNr As Decimal

  <DataMember()> _
  Public Overridable Property Partial2ConstraintNr As Decimal

  <DataMember()> _
  Public Overridable Property Partial1ConstraintNr As Decimal

  <DataMember()> _
  Public Overridable Property Name As String

  <DataMember()> _
  Public Overridable Property FoodRuleID As System.Guid

  <DataMember()> _
  Public Overridable Property EffectiveDt As System.DateTimeOffset

  <DataMember()> _
  Public Overridable Property EndDt As System.DateTimeOffset

  ''' <summary>
  ''' The initializer gives an instance built with New an empty list. DataContractSerializer does
  ''' not run initializers when deserializing, so after deserialization this list holds whatever the
  ''' payload supplied.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property FoodInFoodRuleList As ServiceList(Of FoodInFoodRule) = New ServiceList(Of FoodInFoodRule)

  ''' <summary>
  ''' Kept apart from FoodInFoodRuleList, so the same item type can travel in either list.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property FoodInFoodRuleDeletedList As ServiceList(Of FoodInFoodRule) = New ServiceList(Of FoodInFoodRule)

#End Region

#Region " Constructor "

#End Region

End Class
