' Serializable food category record with a name, a short name, a category number, formula and
' medical flags, audit stamps, effective and end dates, and a pair of product lists that hold
' current and removed products.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FoodCategory
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As System.Guid

    <DataMember()> _
    Public Overridable Property Name As String

    ''' <summary>
    ''' Byte keeps CategoryNr within 0 through 255, and ProductCategory declares its CategoryNr with
    ''' the same Byte type.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property CategoryNr As Byte

    <DataMember()> _
    Public Overridable Property FormulaIn As Boolean

    ''' <summary>
    ''' These indicators are Nullable(Of Boolean), while FormulaIn is a plain Boolean that defaults
    ''' to False.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ExemptInfantFormulaIn As Nullable(Of Boolean)

    <DataMember()> _
    Public Overridable Property MedicalFoodIn As Nullable(Of Boolean)

    <DataMember()> _
    Public Overridable Property InsertStfpID As System.Guid

    <DataMember()> _
    Public Overridable Property InsertDt As System.DateTime

    <DataMember()> _
    Public Overridable Property ModifyStfpID As System.Guid

    <DataMember()> _
    Public Overridable Property ModifyDt As System.DateTime

    <DataMember()> _
    Public Overridable Property CashValueVoucherIn As Nullable(Of Boolean)

    <DataMember()> _
    Public Overridable Property EffectiveDt As DateTimeOffset

    <DataMember()> _
    Public Overridable Property EndDt As DateTimeOffset

    <DataMember()> _
    Public Overridable Property ShortName As String

    <DataMember()> _
    Public Overridable Property ProductList As New ServiceList(Of Product)

    <DataMember()> _
    Public Overridable Property ProductDeletedList As New ServiceList(Of Product)

End Class
