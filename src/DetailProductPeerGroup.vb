' Serializable record for a detail product's peer-group price: price, optional standard deviation,
' factor, audit stamps, effective date, and a sent flag with its timestamp. It repeats
' ContainerPeerGroup's pricing fields and adds SubCatLevelIn and the sent pair.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class DetailProductPeerGroup
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As System.Guid

    <DataMember()> _
    Public Overridable Property DP_ID As System.Guid

    <DataMember()> _
    Public Overridable Property PG_ID As System.Guid

    ''' <summary>
    ''' A three-state flag, where Nothing is distinct from False.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property SubCatLevelIn As Nullable(Of Boolean)

    <DataMember()> _
    Public Overridable Property PriceAmt As Decimal

    <DataMember()> _
    Public Overridable Property StandardDeviation As Nullable(Of Decimal)

    <DataMember()> _
    Public Overridable Property Factor As Decimal

    <DataMember()> _
    Public Overridable Property InsertDt As System.DateTime

    <DataMember()> _
    Public Overridable Property InsertStfpID As System.Guid

    <DataMember()> _
    Public Overridable Property ModifyDt As System.DateTime

    <DataMember()> _
    Public Overridable Property ModifyStfpID As System.Guid

    <DataMember()> _
    Public Overridable Property EffectiveDt As DateTimeOffset

    <DataMember()> _
    Public Overridable Property SentIn As Boolean

    ''' <summary>
    ''' Nullable, so a record can carry no send timestamp at all, whereas SentIn always holds True
    ''' or False.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property SentDtTm As Nullable(Of DateTimeOffset)

End Class
