' Holds a serializable pairing of FDR_ID with Prod_ID under its own ID, plus a decimal
' NutritionalEqNr. The class only stores and exposes these values and performs no lookups.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FRProdReadOnly
    Inherits WICBusinessObject

    Private _ID As System.Guid
    Private _FDR_ID As System.Guid
    Private _Prod_ID As System.Guid
    ''' <summary>
    ''' Decimal keeps base-ten digits exactly, so 0.1 plus 0.2 stored here is exactly 0.3; an unset
    ''' value reads as 0, not as a missing value.
    ''' </summary>
    Private _NutritionalEqNr As Decimal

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
    Public Overridable Property Prod_ID() As System.Guid
        Get
            Return _Prod_ID
        End Get
        Set(ByVal value As System.Guid)
            _Prod_ID = value
        End Set
    End Property

    <DataMember()> _
    Public Overridable Property NutritionalEqNr() As Decimal
        Get
            Return _NutritionalEqNr
        End Get
        Set(ByVal value As Decimal)
            _NutritionalEqNr = value
        End Set
    End Property

End Class
