Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' -----------------------------------------------------------------------------
''' Project	 : TALMEBEX.Services.FoodManagement.BusinessEntities
''' Class	 : ContainerPeerGroup
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The object representation of the ContainerPeerGroup business entity.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<DataContractAttribute()> _
Public Class ContainerPeerGroup
    Inherits WICBusinessObject

#Region "Private Members"
    ''' <summary>
    ''' Links a container to a peer group by ProdCon_ID and PG_ID. Both are Guid.Empty until
    ''' set.
    ''' </summary>
    Private _ID As Guid
    Private _ProdCon_ID As Guid
    ''' <summary>
    ''' PG_ID and PeerGroupNumber are both carried. Nothing keeps them in step, so a caller
    ''' changing one must update the other.
    ''' </summary>
    Private _PG_ID As Guid
    ''' <summary>
    ''' Byte limits the number to 0 through 255. Out-of-range incoming data fails
    ''' deserialization.
    ''' </summary>
    Private _PeerGroupNumber As Byte
    Private _InsertStfpID As Guid
    ''' <summary>
    ''' InsertDt and ModifyDt are Date.MinValue until set, and the Stfp IDs are Guid.Empty.
    ''' </summary>
    Private _InsertDt As Date
    Private _ModifyStfpID As Guid
    Private _ModifyDt As Date

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' No Order is given, so members serialize alphabetically whatever their declaration order.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As Guid)
            _ID = value
        End Set
    End Property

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
    Public Overridable Property PG_ID() As Guid
        Get
            Return _PG_ID
        End Get
        Set(ByVal value As Guid)
            _PG_ID = value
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

    <DataMember()> _
    Public Overridable Property InsertStfpID() As Guid
        Get
            Return _InsertStfpID
        End Get
        Set(ByVal value As Guid)
            _InsertStfpID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property InsertDt() As Date
        Get
            Return _InsertDt
        End Get
        Set(ByVal value As Date)
            _InsertDt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyStfpID() As Guid
        Get
            Return _ModifyStfpID
        End Get
        Set(ByVal value As Guid)
            _ModifyStfpID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property ModifyDt() As Date
        Get
            Return _ModifyDt
        End Get
        Set(ByVal value As Date)
            _ModifyDt = value
        End Set
    End Property

#End Region

End Class
