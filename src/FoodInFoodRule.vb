' Links a food rule identifier to a container identifier as a serializable data contract.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodInFoodRule:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property FoodRuleID As System.Guid

  <DataMember()> _
  Public Overridable Property ContainerID As System.Guid

  ''' <summary>
  ''' Nullable, so an absent unit count is Nothing rather than zero.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property UnitsPerContainer As System.Nullable(Of Decimal)

#End Region

#Region " Constructor "

#End Region

End Class
