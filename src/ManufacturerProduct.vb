' Carries one product row, linked by PCon_ID, Prod_ID, DP_ID and an optional Man_ID, with its UPC,
' description and date range as DataMember properties.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class ManufacturerProduct
    Inherits WICBusinessObject

    <DataMember()> _ 
    Public Overridable Property PCon_ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property Prod_ID() As System.Guid
    ''' <summary>
    ''' Man_ID is the only nullable key here. The other Guids default to Guid.Empty when unset, and
    ''' the dates default to DateTimeOffset.MinValue.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property Man_ID() As System.Nullable(Of System.Guid)
    <DataMember()> _ 
    Public Overridable Property UPC() As String
    <DataMember()> _ 
    Public Overridable Property Description() As String
    <DataMember()> _ 
    Public Overridable Property DP_ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property EffectiveDt() As System.DateTimeOffset
    <DataMember()> _ 
    Public Overridable Property EndDt() As System.DateTimeOffset
End Class
