' Serializable data contract linking a PCon_ID to a product, an FIDc code and, optionally, a
' manufacturer.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' <summary>
''' ManufacturerContainer
''' </summary>
<DataContract()> _
Partial Public Class ManufacturerContainer
    Inherits WICBusinessObject


#Region "Properties"

    <DataMember()> _
    Public Overridable Property PCon_ID As Guid

    <DataMember()> _
    Public Overridable Property Prod_ID As Guid

    <DataMember()> _
    Public Overridable Property FIDc As String

    ''' <summary>
    ''' Nullable, so a container row need not name a manufacturer.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property Man_ID As Nullable(Of Guid)

#End Region


End Class
