' Serializable link record that pairs a parent identifier with a single APL type code, stamped
' with who inserted it and when. It has no modify fields.
Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class DetailProductAPLType
    Inherits WICBusinessObject

    <DataMember()> _
    Public Overridable Property ID As System.Guid

    <DataMember()> _
    Public Overridable Property DP_ID As System.Guid

    <DataMember()> _
    Public Overridable Property APLTypeCd As String

    <DataMember()> _
    Public Overridable Property InsertStfpID As System.Guid

    <DataMember()> _
    Public Overridable Property InsertDt As System.DateTime

End Class
