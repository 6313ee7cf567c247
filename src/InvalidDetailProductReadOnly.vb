' Serializable record that pairs an ID with a UPCPLUNumber string; it stores both values unchanged
' and applies no format or length check to the number.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class InvalidDetailProductReadOnly
    Inherits WICBusinessObject

    Private _ID As System.Guid
    ''' <summary>
    ''' Because the value is stored as a String, leading zeros are kept as given.
    ''' </summary>
    Private _UPCPLUNumber As String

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
    Public Overridable Property UPCPLUNumber() As String
        Get
            Return _UPCPLUNumber
        End Get
        Set(ByVal value As String)
            _UPCPLUNumber = value
        End Set
    End Property

End Class
