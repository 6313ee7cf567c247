' Stores a serializable link between an MRx_ID and a PCon_ID under its own ID, along with three
' item quantities, an OddEvenCd code and an optional StartFINr. The values are only held and
' exposed; any use of the quantities or the code happens in calling code.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class MPContainerReadOnly
    Inherits WICBusinessObject

    Private _ID As System.Guid
    Private _MRx_ID As System.Guid
    Private _PCon_ID As System.Guid
    ''' <summary>
    ''' The quantities are Short, so each can hold values from -32768 to 32767; negative values are
    ''' not rejected here, and an unset quantity reads as 0.
    ''' </summary>
    Private _FullItemQt As Short
    Private _Partial2ItemQt As Short
    Private _Partial1ItemQt As Short
    ''' <summary>
    ''' OddEvenCd is free text here; this class enforces no set of allowed codes.
    ''' </summary>
    Private _OddEvenCd As String
    ''' <summary>
    ''' Nullable(Of Byte) separates "no value" from 0: HasValue is False until a value is assigned,
    ''' and an assigned value lies between 0 and 255, so converting an Integer such as 300 into it
    ''' raises OverflowException.
    ''' </summary>
    Private _StartFINr As Nullable(Of Byte)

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
    Public Overridable Property MRx_ID() As System.Guid
        Get
            Return _MRx_ID
        End Get
        Set(ByVal value As System.Guid)
            _MRx_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PCon_ID() As System.Guid
        Get
            Return _PCon_ID
        End Get
        Set(ByVal value As System.Guid)
            _PCon_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property FullItemQt() As Short
        Get
            Return _FullItemQt
        End Get
        Set(ByVal value As Short)
            _FullItemQt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Partial2ItemQt() As Short
        Get
            Return _Partial2ItemQt
        End Get
        Set(ByVal value As Short)
            _Partial2ItemQt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property Partial1ItemQt() As Short
        Get
            Return _Partial1ItemQt
        End Get
        Set(ByVal value As Short)
            _Partial1ItemQt = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property OddEvenCd() As String
        Get
            Return _OddEvenCd
        End Get
        Set(ByVal value As String)
            _OddEvenCd = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property StartFINr() As Nullable(Of Byte)
        Get
            Return _StartFINr
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _StartFINr = value
        End Set
    End Property

End Class
