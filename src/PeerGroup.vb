' Holds one peer group record as a data contract: a Guid identifier, a peer group number, a status
' string, and who-and-when fields for insertion and last modification. It inherits
' WICBusinessObject and adds only plain get/set properties. Each is marked DataMember, so all
' seven values travel through DataContractSerializer.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' -----------------------------------------------------------------------------
''' Project	 : WIC.Services.FoodManagement.BusinessObjects
''' Class	 : PeerGroup
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The object representation of the PeerGroup business entity.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<DataContractAttribute()> _
Public Class PeerGroup
    Inherits WICBusinessObject

#Region "Private Members"
    Private _ID As Guid
    ''' <summary>
    ''' Stored as a Byte, so the number is limited to 0 through 255 and reads as 0 until set.
    ''' </summary>
    Private _PeerGroupNumber As Byte
    Private _Status As String
    ''' <summary>
    ''' The insert and modify ids are non-nullable Guid fields, unlike a Nullable(Of Guid), so they
    ''' have no way to express the absence of a value.
    ''' </summary>
    Private _InsertStfpID As Guid
    ''' <summary>
    ''' InsertDt and ModifyDt are Date values, which carry no time-zone offset. An unset date holds
    ''' Date.MinValue.
    ''' </summary>
    Private _InsertDt As Date
    Private _ModifyStfpID As Guid
    Private _ModifyDt As Date

#End Region

#Region "Public Properties"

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
    Public Overridable Property PeerGroupNumber() As Byte
        Get
            Return _PeerGroupNumber
        End Get
        Set(ByVal value As Byte)
            _PeerGroupNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The setter applies no check to the assigned text; Nothing is accepted and stored as is.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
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
