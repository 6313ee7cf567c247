' Serializable record with an identifier, a second Guid key, a name, and both a subcategory number
' and a category number.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class ProductCategory
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As System.Guid

    <DataMember()> _
    Public Overridable Property FC_ID As System.Guid

    <DataMember()> _
    Public Overridable Property Name As String

    ''' <summary>
    ''' SubCategoryNr is a Short, so it has a wider range than the Byte CategoryNr.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property SubCategoryNr As Short

    <DataMember()> _
    Public Overridable Property CategoryNr As Byte

End Class
