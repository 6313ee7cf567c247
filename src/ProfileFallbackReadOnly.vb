Imports TALMEBEX.Services.Base.BusinessObjects
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base

'business object class
<DataContractAttribute()>
Public Class ProfileFallbackReadOnly
    Inherits WICBusinessObject

    'Member variables
    Private _ID As System.Guid
    ''' <summary>
    ''' These fields are Byte, so each holds only 0 to 255. Assigning a wider value outside that
    ''' range throws an OverflowException under default checked conversion.
    ''' </summary>
    Private _MinAge As Byte
    Private _MaxAge As Byte
    Private _Order As Byte
    Private _Fallback As Byte

    ''' <summary>
    ''' ID is a Guid, so a new instance holds Guid.Empty until it is set. The DataMember attribute
    ''' puts it in the serialized data contract, as with the four Byte properties.
    ''' </summary>
    <DataMemberAttribute()>
    Public Overridable Property ID() As System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As System.Guid)
            _ID = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property MinAge() As Byte
        Get
            Return _MinAge
        End Get
        Set(ByVal Value As Byte)
            ' Nothing checks that MinAge stays at or below MaxAge, so an inverted pair is stored
            ' as given.
            _MinAge = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property MaxAge() As Byte
        Get
            Return _MaxAge
        End Get
        Set(ByVal Value As Byte)
            _MaxAge = Value
        End Set
    End Property

    ''' <summary>
    ''' Order is kept per instance only, so duplicate values across objects are not detected here.
    ''' </summary>
    <DataMemberAttribute()>
    Public Overridable Property Order() As Byte
        Get
            Return _Order
        End Get
        Set(ByVal Value As Byte)
            _Order = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property Fallback() As Byte
        Get
            Return _Fallback
        End Get
        Set(ByVal Value As Byte)
            ' Like the other setters, this stores the value unchecked. A subclass can add checks
            ' because the property is Overridable.
            _Fallback = Value
        End Set
    End Property

End Class
