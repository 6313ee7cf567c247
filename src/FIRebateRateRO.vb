' Serializable business object holding one rebate rate linked by PCon_ID: the rate, a text value,
' and an effective and end date. Its properties only store and return their backing fields, and it
' inherits the shared business-object base class.
Option Strict Off
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FIRebateRateRO
    Inherits WICBusinessObject
#Region " Fields "
    Private _ID As Guid
    Private _PCon_ID As Guid
    ''' <summary>
    ''' RebateRt, EffectiveDt and EndDt are nullable, so Nothing means no value was supplied. This
    ''' differs from a 0 rate or DateTimeOffset.MinValue.
    ''' </summary>
    Private _RebateRt As Nullable(Of Decimal)
    ''' <summary>
    ''' RebateInvoiceDc has no default, so it is Nothing until it is assigned.
    ''' </summary>
    Private _RebateInvoiceDc As String
    Private _EffectiveDt As Nullable(Of DateTimeOffset)
    Private _EndDt As Nullable(Of DateTimeOffset)

#End Region

#Region " Overridable Properties "

    ''' <summary>
    ''' Each property is an Overridable DataMember, and the setters do not check that EndDt falls
    ''' after EffectiveDt.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ID() As Global.System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As System.Guid)
            _ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property PCon_ID() As Global.System.Guid
        Get
            Return _PCon_ID
        End Get
        Set(ByVal Value As System.Guid)
            _PCon_ID = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property RebateRt() As Global.System.Nullable(Of Decimal)
        Get
            Return _RebateRt
        End Get
        Set(ByVal Value As Global.System.Nullable(Of Decimal))
            _RebateRt = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property RebateInvoiceDc() As String
        Get
            Return _RebateInvoiceDc
        End Get
        Set(ByVal Value As String)
            _RebateInvoiceDc = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EffectiveDt() As Global.System.Nullable(Of DateTimeOffset)
        Get
            Return _EffectiveDt
        End Get
        Set(ByVal Value As Global.System.Nullable(Of DateTimeOffset))
            _EffectiveDt = Value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property EndDt() As Global.System.Nullable(Of DateTimeOffset)
        Get
            Return _EndDt
        End Get
        Set(ByVal Value As Global.System.Nullable(Of DateTimeOffset))
            _EndDt = Value
        End Set
    End Property

#End Region


End Class
