' Read-only rebate rate tied by DP_ID to another record, carried over a data contract.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()>
Public Class UPCRebateRateRO
    Inherits WICBusinessObject

#Region " Properties "

    <DataMember()>
    Public Overridable Property ID As System.Guid

    <DataMember()>
    Public Overridable Property DP_ID As System.Guid

    <DataMember()>
    Public Overridable Property RebateRt As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Unlike the other classes' windows, both dates here are nullable, so an open start or end
    ''' reads as Nothing.
    ''' </summary>
    <DataMember()>
    Public Overridable Property EffectiveDt As System.Nullable(Of System.DateTimeOffset)

    <DataMember()>
    Public Overridable Property EndDt As System.Nullable(Of System.DateTimeOffset)

#End Region
End Class
