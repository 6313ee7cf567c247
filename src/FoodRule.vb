' Carries one food rule across a data-contract boundary: a name, three decimal constraint numbers,
' insert and modify stamps, an effective window, and FoodRuleProd and FoodRulePartProfile
' collections, each beside a deleted list of the same type. The properties only store values;
' nothing here checks that the partial numbers stay below the maximum or that EndDt follows
' EffectiveDt.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()>
Public Class FoodRule
    Inherits WICBusinessObject

#Region " Properties "

    ''' <summary>
    ''' Each DataMember takes its property name as its wire name, so renaming a property changes the
    ''' contract.
    ''' </summary>
    <DataMember()>
    Public Overridable Property ID As System.Guid

    <DataMember()>
    Public Overridable Property Name As String

    <DataMember()>
    Public Overridable Property MaxConstraintNr As Decimal

    <DataMember()>
    Public Overridable Property Partial2ConstraintNr As Decimal

    <DataMember()>
    Public Overridable Property Partial1ConstraintNr As Decimal

    <DataMember()>
    Public Overridable Property InsertStfpID As System.Guid

    <DataMember()>
    Public Overridable Property InsertDt As Date

    <DataMember()>
    Public Overridable Property ModifyStfpID As System.Guid

    <DataMember()>
    Public Overridable Property ModifyDt As Date

    <DataMember()>
    Public Overridable Property EffectiveDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property EndDt As System.DateTimeOffset

    <DataMember()>
    Public Overridable Property FoodRuleProdList As New ServiceList(Of FoodRuleProd)()

    <DataMember()>
    Public Overridable Property FoodRuleProdDeletedList As New ServiceList(Of FoodRuleProd)()

    <DataMember()>
    Public Overridable Property FoodRulePartProfileList As New ServiceList(Of FoodRulePartProfile)()

    <DataMember()>
    Public Overridable Property FoodRulePartProfileDeletedList As New ServiceList(Of FoodRulePartProfile)()

#End Region
End Class
