' Carries one rate record keyed by ID and PCon_ID, with an optional decimal RebateRt, an invoice
' text and an optional date range.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FIRebateRateModel
    Inherits WICBusinessObject

    <DataMember()> _ 
    Public Overridable Property ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property PCon_ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property RebateRt() As System.Nullable(Of Decimal)
    <DataMember()> _ 
    Public Overridable Property RebateInvoiceDc() As String
    ''' <summary>
    ''' Both dates are nullable, so either bound of the range may be Nothing.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property EffectiveDt() As System.Nullable(Of System.DateTimeOffset)
    <DataMember()> _ 
    Public Overridable Property EndDt() As System.Nullable(Of System.DateTimeOffset)
End Class
