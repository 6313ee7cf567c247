' Serializable envelope that bundles food rules, participant profiles and product categories, each
' as a current list plus a deleted list, along with a session identifier, a disconnected flag and
' a list of message strings. Unlike the other records, it does not inherit WICBusinessObject.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class FoodRulesDatasetEntity

    <DataMember()> _
    Public Overridable Property Disconnected As Boolean

    <DataMember()> _
    Public Overridable Property SessionID As System.Guid

    ''' <summary>
    ''' ServiceMessages holds plain strings, not business objects.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ServiceMessages As New ServiceList(Of String)

    <DataMember()> _
    Public Overridable Property FoodRuleList As New ServiceList(Of FoodRule)

    <DataMember()> _
    Public Overridable Property FoodRuleDeletedList As New ServiceList(Of FoodRule)

    <DataMember()> _
    Public Overridable Property ParticipantProfileList As New ServiceList(Of ParticipantProfile)

    <DataMember()> _
    Public Overridable Property ParticipantProfileDeletedList As New ServiceList(Of ParticipantProfile)

    <DataMember()> _
    Public Overridable Property ProductCategoryList As New ServiceList(Of ProductCategory)

    <DataMember()> _
    Public Overridable Property ProductCategoryDeletedList As New ServiceList(Of ProductCategory)

End Class
