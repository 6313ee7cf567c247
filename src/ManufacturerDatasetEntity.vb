' Bundles the data for one exchange: service messages, paired main and deleted lists of
' Manufacturer, UPCRebateRate and FIRebateRate, a Disconnected flag and a SessionID. Unlike the
' record classes, it does not inherit WICBusinessObject. Each list starts empty when the object is
' constructed.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()> _
Public Class ManufacturerDatasetEntity
    ''' <summary>
    ''' Disconnected and SessionID keep their state in private backing fields without DataMember, so
    ''' these values are serialized only through the properties. Disconnected defaults to False and
    ''' SessionID to Guid.Empty.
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
    ''' DataContractSerializer does not run these initializers when it rebuilds the object, so any
    ''' list missing from the payload arrives as Nothing rather than empty.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ServiceMessages() As ServiceList(Of String) = New ServiceList(Of String)()
    <DataMember()> _ 
    Public Overridable Property ManufacturerList() As ServiceList(Of Manufacturer) = New ServiceList(Of Manufacturer)()
    ''' <summary>
    ''' Each element type has a second list of the same type, and it is serialized independently of
    ''' the first.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ManufacturerDeletedList() As ServiceList(Of Manufacturer) = New ServiceList(Of Manufacturer)()
    <DataMember()> _ 
    Public Overridable Property UPCRebateRateList() As ServiceList(Of UPCRebateRate) = New ServiceList(Of UPCRebateRate)()
    <DataMember()> _ 
    Public Overridable Property UPCRebateRateDeletedList() As ServiceList(Of UPCRebateRate) = New ServiceList(Of UPCRebateRate)()
    <DataMember()> _ 
    Public Overridable Property FIRebateRateList() As ServiceList(Of FIRebateRate) = New ServiceList(Of FIRebateRate)()
    <DataMember()> _ 
    Public Overridable Property FIRebateRateDeletedList() As ServiceList(Of FIRebateRate) = New ServiceList(Of FIRebateRate)()
End Class
