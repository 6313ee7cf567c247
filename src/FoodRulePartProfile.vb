' Serializable data-contract object for one FoodRulePartProfile row under a food rule, holding its
' IDs, Status and insert fields, each a DataMember, which FoodRuleConvertor copies to and from the
' dataset.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.FoodManagement.Datasets
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FoodRulePartProfile
    Inherits TALMEBEX.Services.Base.BusinessObjects.WICBusinessObject

#Region "Properties"
    <DataMember()> Public Overridable Property ID() As Guid
    <DataMember()> Public Overridable Property FDR_ID() As Guid
    <DataMember()> Public Overridable Property PPro_ID() As Guid
    <DataMember()> Public Overridable Property Status() As String
    <DataMember()> Public Overridable Property InsertStfpID() As Guid
    <DataMember()> Public Overridable Property InsertDt() As DateTime

#End Region
End Class
