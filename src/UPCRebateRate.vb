' Carries one rate row keyed by ID and DP_ID, with an optional decimal RebateRt, insert and modify
' Guid/Date pairs, and an optional DateTimeOffset range.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class UPCRebateRate
    Inherits WICBusinessObject

    <DataMember()> _ 
    Public Overridable Property ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property DP_ID() As System.Guid
    ''' <summary>
    ''' A RebateRt of Nothing is distinct from a rate of 0, so readers should check HasValue before
    ''' reading Value. Reading Value while it is Nothing throws InvalidOperationException.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property RebateRt() As System.Nullable(Of Decimal)
    <DataMember()> _ 
    Public Overridable Property InsertStfpID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property InsertDt() As Date
    <DataMember()> _ 
    Public Overridable Property ModifyStfpID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property ModifyDt() As Date
    <DataMember()> _ 
    Public Overridable Property EffectiveDt() As System.Nullable(Of System.DateTimeOffset)
    <DataMember()> _ 
    Public Overridable Property EndDt() As System.Nullable(Of System.DateTimeOffset)
End Class
