' Serializable container that carries detail-product data between service layers. It holds call
' and session IDs, a Disconnected flag, a list of service messages, and two DetailProductReadOnly
' lists, one current and one deleted. DetailProductReadOnlyConvertor creates one of these and
' fills DetailProductReadOnlyList. The Dispose pattern here only records that disposal happened.
Option Strict Off
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services
<DataContract()> _
Public Class DetailProductReadOnlyDatasetEntity
    Implements IDisposable
#Region " Fields "

    Private _callID As Guid
    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region


#Region " Overridable Properties "

    Private _disconnected As Boolean
    <DataMember()> _
    Public Overridable Property CallID() As Global.System.Guid
        Get
            Return _callID
        End Get
        Set(ByVal Value As System.Guid)
            _callID = Value
        End Set
    End Property

    ''' <summary>
    ''' Only sets disposedValue, so later calls do no further work.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Standard IDisposable pattern: after an explicit Dispose, the runtime skips finalization
        ' of this instance.
        GC.SuppressFinalize(Me)
    End Sub

    <DataMember()> _
    Public Overridable Property Disconnected() As Boolean
        Get
            Return _disconnected
        End Get
        Set(ByVal Value As Boolean)
            _disconnected = Value
        End Set
    End Property


    Private _sessionID As Guid
    <DataMember()> _
    Public Overridable Property SessionID() As Global.System.Guid
        Get
            Return _sessionID
        End Get
        Set(ByVal Value As System.Guid)
            _sessionID = Value
        End Set
    End Property

    ''' <summary>
    ''' The inline initializers give a newly constructed entity empty lists. The data contract
    ''' serializer does not run constructors or field initializers, so after deserialization a list
    ''' is whatever the payload supplied.
    ''' </summary>
    Private _ServiceMessages As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String)

    <DataMember()> _
    Public Overridable Property ServiceMessages() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String)
        Get
            Return _ServiceMessages
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of String))
            _ServiceMessages = Value
        End Set
    End Property

#End Region
#Region " Overridable Properties "


    Private _DetailProductReadOnlyList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly)
    <DataMember()> _
    Public Overridable Property DetailProductReadOnlyList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly)
        Get
            Return _DetailProductReadOnlyList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly))
            _DetailProductReadOnlyList = Value
        End Set
    End Property


    ''' <summary>
    ''' A second list of the same type, kept apart from DetailProductReadOnlyList and serialized
    ''' alongside it.
    ''' </summary>
    Private _DetailProductReadOnlyDeletedList As New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly)
    <DataMember()> _
    Public Overridable Property DetailProductReadOnlyDeletedList() As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly)
        Get
            Return _DetailProductReadOnlyDeletedList
        End Get
        Set(ByVal Value As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductReadOnly))
            _DetailProductReadOnlyDeletedList = Value
        End Set
    End Property

#End Region


End Class
