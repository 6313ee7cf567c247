' Holds two identifiers, a change type code and a decimal quantity as a serializable data contract
' with no logic of its own.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodChange:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property PPro_ID As System.Guid

  <DataMember()> _
  Public Overridable Property PCon_ID As System.Guid

  <DataMember()> _
  Public Overridable Property ChangeTypeCd As String

  <DataMember()> _
  Public Overridable Property ChangeQt As Decimal

#End Region

#Region " Constructor "

#End Region

End Class
