' Serializable data-contract object for one product row under a food rule, holding its IDs, the
' decimal NutritionalEqNr and the insert and modify fields. Every property is a DataMember, and
' FoodRuleConvertor copies them to and from FoodRuleProd rows, setting the dates as it writes.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.FoodManagement.Datasets
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FoodRuleProd
    Inherits TALMEBEX.Services.Base.BusinessObjects.WICBusinessObject

#Region "Properties"
    <DataMember()> Public Overridable Property ID() As Guid
    <DataMember()> Public Overridable Property FDR_ID() As Guid
    <DataMember()> Public Overridable Property Prod_ID() As Guid
    <DataMember()> Public Overridable Property NutritionalEqNr() As Decimal
    <DataMember()> Public Overridable Property InsertStfpID() As Guid
    <DataMember()> Public Overridable Property InsertDt() As DateTime
    <DataMember()> Public Overridable Property ModifyStfpID() As Guid
    <DataMember()> Public Overridable Property ModifyDt() As DateTime

#End Region
End Class
