' Read-only shape of a food rule: identifier, name, three decimal constraint numbers and a date
' range. It also carries two FRPPReadOnly lists: one of entries and one named for deletions.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodRuleReadOnly:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property ID As System.Guid

  <DataMember()> _
  Public Overridable Property Name As String

  <DataMember()> _
  Public Overridable Property MaxConstraintNr As Decimal

  <DataMember()> _
  Public Overridable Property Partial2ConstraintNr As Decimal

  <DataMember()> _
  Public Overridable Property Partial1ConstraintNr As Decimal

  ''' <summary>
  ''' EffectiveDt and EndDt are non-nullable, so an unset date is DateTimeOffset.MinValue.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property EffectiveDt As System.DateTimeOffset

  <DataMember()> _
  Public Overridable Property EndDt As System.DateTimeOffset

  ''' <summary>
  ''' Starts empty when built with New. Deserialization skips the initializer, so this list then
  ''' depends on the payload.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property FRPPReadOnlyList As ServiceList(Of FRPPReadOnly) = New ServiceList(Of FRPPReadOnly)

  <DataMember()> _
  Public Overridable Property FRPPReadOnlyDeletedList As ServiceList(Of FRPPReadOnly) = New ServiceList(Of FRPPReadOnly)

#End Region

#Region " Constructor "

#End Region

End Class
