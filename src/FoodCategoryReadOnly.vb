' Carries one food category's identifier, name, number, flags and effective and end dates as a
' data-contract object with no behavior beyond its base class. Only members marked DataMember take
' part in serialization.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class FoodCategoryReadOnly:
  Inherits WICBusinessObject

#Region " Business Methods "

  <DataMember()> _
  Public Overridable Property ID As System.Guid

  <DataMember()> _
  Public Overridable Property Name As String

  ''' <summary>
  ''' Typed Byte, so category numbers are limited to 0 through 255.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property CategoryNr As Byte

  <DataMember()> _
  Public Overridable Property FormulaIn As Boolean

  ''' <summary>
  ''' This flag and the two below are nullable, so Nothing stays distinct from False when
  ''' serialized. FormulaIn is a plain Boolean that defaults to False.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property ExemptInfantFormulaIn As System.Nullable(Of Boolean)

  <DataMember()> _
  Public Overridable Property MedicalFoodIn As System.Nullable(Of Boolean)

  <DataMember()> _
  Public Overridable Property CashValueVoucherIn As System.Nullable(Of Boolean)

  <DataMember()> _
  Public Overridable Property ShortName As String

  ''' <summary>
  ''' EffectiveDt and EndDt are non-nullable, so an unset date holds DateTimeOffset.MinValue rather
  ''' than Nothing.
  ''' </summary>
  <DataMember()> _
  Public Overridable Property EffectiveDt As System.DateTimeOffset

  <DataMember()> _
  Public Overridable Property EndDt As System.DateTimeOffset

#End Region

#Region " Constructor "

#End Region

End Class
