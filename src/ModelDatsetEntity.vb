' Bundles service messages and paired main and deleted lists of ModelRx, ProdContainerModel and
' ParticipantProfile, together with a Disconnected flag and a SessionID. Its shape matches
' ManufacturerDatasetEntity member for member except for the list element types. Like that class,
' it does not inherit WICBusinessObject.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class ModelDatsetEntity
    ''' <summary>
    ''' State lives in private fields without DataMember, so the contract sees only the properties.
    ''' An unset SessionID is Guid.Empty, and Disconnected is False.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property Disconnected() As Boolean
        Get
            Return _disconnected
        End Get                 
        Set(ByVal Value As Boolean)                 
            _disconnected = Value             
        End Set     
    End Property     
    Dim _disconnected As Boolean 

    <DataMember()> _
    Public Overridable Property SessionID() As System.Guid
        Get
            Return _sessionID
        End Get                 
        Set(ByVal Value As System.Guid)                 
            _sessionID = Value             
        End Set     
    End Property                          
    Dim _sessionID As System.Guid


    ''' <summary>
    ''' Each list starts empty on construction, but DataContractSerializer skips initializers, so a
    ''' list missing from the payload deserializes as Nothing.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ServiceMessages() As ServiceList(Of String) = New ServiceList(Of String)()
    <DataMember()> _ 
    Public Overridable Property ModelRxList() As ServiceList(Of ModelRx) = New ServiceList(Of ModelRx)()
    <DataMember()> _ 
    Public Overridable Property ModelRxDeletedList() As ServiceList(Of ModelRx) = New ServiceList(Of ModelRx)()
    <DataMember()> _ 
    Public Overridable Property ProdContainerModelList() As ServiceList(Of ProdContainerModel) = New ServiceList(Of ProdContainerModel)()
    <DataMember()> _ 
    Public Overridable Property ProdContainerModelDeletedList() As ServiceList(Of ProdContainerModel) = New ServiceList(Of ProdContainerModel)()
    <DataMember()> _ 
    Public Overridable Property ParticipantProfileList() As ServiceList(Of ParticipantProfile) = New ServiceList(Of ParticipantProfile)()
    <DataMember()> _ 
    Public Overridable Property ParticipantProfileDeletedList() As ServiceList(Of ParticipantProfile) = New ServiceList(Of ParticipantProfile)()
End Class
