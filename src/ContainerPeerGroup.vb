Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()> _
Public Class ContainerPeerGroup
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As Guid

    <DataMember()> _
    Public Overridable Property PCon_ID As Guid

    <DataMember()> _
    Public Overridable Property PG_ID As Guid

    <DataMember()> _
    Public Overridable Property PriceAmt As Decimal

    ''' <summary>
    ''' StandardDeviation is nullable, so a missing deviation stays distinct from zero. PriceAmt
    ''' and Factor are plain Decimal and read 0 when never set.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property StandardDeviation As Nullable(Of Decimal)

    <DataMember()> _
    Public Overridable Property Factor As Decimal

    <DataMember()> _
    Public Overridable Property InsertStfpID As Guid

    <DataMember()> _
    Public Overridable Property InsertDt As DateTime

    <DataMember()> _
    Public Overridable Property ModifyStfpID As Guid

    <DataMember()> _
    Public Overridable Property ModifyDt As DateTime

    ''' <summary>
    ''' EffectiveDt keeps its UTC offset, unlike the DateTime insert and modify stamps, so
    ''' convert before comparing them.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property EffectiveDt As DateTimeOffset

End Class
