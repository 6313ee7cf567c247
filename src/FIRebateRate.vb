' Serializable data contract for a rebate rate tied to a PCon_ID, with insert and modify audit
' stamps and an optional effective and end window.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
''' <summary>
''' FIRebateRate
''' </summary>
<DataContract()> _
Partial Public Class FIRebateRate
    Inherits WICBusinessObject

#Region "Properties"

    <DataMember()> _
    Public Overridable Property ID As Guid
   
    <DataMember()> _
    Public Overridable Property PCon_ID As Guid
   
    ''' <summary>
    ''' Nullable, so a record can exist with no rate; check HasValue before use.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property RebateRt As Nullable(Of Decimal)
   
    <DataMember()> _
    Public Overridable Property RebateInvoiceDc As String
   
    <DataMember()> _
    Public Overridable Property InsertStfpID As Guid
   
    <DataMember()> _
    Public Overridable Property InsertDt As DateTime
 
    <DataMember()> _
    Public Overridable Property ModifyStfpID As Guid
   
    <DataMember()> _
    Public Overridable Property ModifyDt As DateTime
  
    ''' <summary>
    ''' These bounds are optional DateTimeOffset values, while the audit stamps are plain DateTime
    ''' values that are always present.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EffectiveDt As Nullable(Of DateTimeOffset)
  
    <DataMember()> _
    Public Overridable Property EndDt As Nullable(Of DateTimeOffset)
   

#End Region

End Class
