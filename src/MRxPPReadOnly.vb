' Serializable link record that joins an MRx_ID to a PPro_ID under its own ID, with a
' DefaultModelIn flag. MRxReadOnly holds these records in its MRxPPReadOnlyList.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class MRxPPReadOnly
    Inherits WICBusinessObject

    Private _ID As Guid
    ''' <summary>
    ''' MRx_ID is a plain Guid rather than an object reference, so nothing here ties it to the
    ''' MRxReadOnly whose list contains this item; keeping the two consistent is left to whoever
    ''' fills them.
    ''' </summary>
    Private _MRx_ID As Guid
    Private _PPro_ID As Guid
    Private _DefaultModelIn As Boolean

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
    Public Overridable Property MRx_ID() As Guid
        Get
            Return _MRx_ID
        End Get
        Set(ByVal value As Guid)
            _MRx_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PPro_ID() As Guid
        Get
            Return _PPro_ID
        End Get
        Set(ByVal value As Guid)
            _PPro_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property DefaultModelIn() As Boolean
        Get
            Return _DefaultModelIn
        End Get
        Set(ByVal value As Boolean)
            _DefaultModelIn = value
        End Set
    End Property

End Class
