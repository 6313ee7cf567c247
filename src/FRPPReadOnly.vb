' Carries a serializable record of four values: its own ID, the two Guid keys FDR_ID and PPro_ID,
' and a Status string. Every property is a DataMember, so the serializer writes each one under its
' property name, and renaming a property changes the wire contract.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FRPPReadOnly
    Inherits WICBusinessObject

    Private _ID As System.Guid
    Private _FDR_ID As System.Guid
    Private _PPro_ID As System.Guid
    ''' <summary>
    ''' Status is Nothing until it is assigned, and no value passed to its setter is checked.
    ''' </summary>
    Private _Status As String

    <DataMember()> _
    Public Overridable Property ID() As System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As System.Guid)
            _ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FDR_ID() As System.Guid
        Get
            Return _FDR_ID
        End Get
        Set(ByVal value As System.Guid)
            _FDR_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PPro_ID() As System.Guid
        Get
            Return _PPro_ID
        End Get
        Set(ByVal value As System.Guid)
            _PPro_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

End Class
