' Serializable record holding identifiers, a price amount, an optional standard deviation, a
' factor, insert and modify audit stamps, and an effective date. Every public property carries
' DataMember, so all of them travel in the data contract. Only ProdCon_ID and PeerGroupNumber use
' hand-written backing fields, and their accessors just read and write those fields with no
' checks.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()> _
Public Class ContainerPeerGroup
    Inherits WICBusinessObject

    Private _ProdCon_ID As Guid
    ''' <summary>
    ''' Byte limits the peer group number to 0 through 255.
    ''' </summary>
    Private _PeerGroupNumber As Byte

    <DataMember()> _
    Public Overridable Property ID As Guid

    <DataMember()> _
    Public Overridable Property PCon_ID As Guid

    <DataMember()> _
    Public Overridable Property PG_ID As Guid

    <DataMember()> _
    Public Overridable Property PriceAmt As Decimal

    ''' <summary>
    ''' Nullable, so a deviation that was never supplied stays distinguishable from a value of zero.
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

    <DataMember()> _
    Public Overridable Property EffectiveDt As DateTimeOffset

    <DataMember()> _
    Public Overridable Property ProdCon_ID() As Guid
        Get
            Return _ProdCon_ID
        End Get
        Set(ByVal value As Guid)
            _ProdCon_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PeerGroupNumber() As Byte
        Get
            Return _PeerGroupNumber
        End Get
        Set(ByVal value As Byte)
            _PeerGroupNumber = value
        End Set
    End Property

End Class
