' Read-only formula level record describing an age band in months and an ounce range, plus form
' and level codes, for a data contract.
Option Strict On
Option Explicit On
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects


<DataContract()>
Public Class WICFormulaLevelReadOnly
    Inherits WICBusinessObject

#Region " Properties "

    <DataMember()>
    Public Overridable Property ID As System.Guid

    ''' <summary>
    ''' Age bounds are Bytes, limiting them to 0 through 255 months; nothing here checks the minimum
    ''' against the maximum.
    ''' </summary>
    <DataMember()>
    Public Overridable Property MinAgeMoNr As Byte

    <DataMember()>
    Public Overridable Property MaxAgeMoNr As Byte

    <DataMember()>
    Public Overridable Property WICFormulaFormsCd As String

    <DataMember()>
    Public Overridable Property MinOunceNr As Short

    <DataMember()>
    Public Overridable Property MaxOunceNr As Short

    <DataMember()>
    Public Overridable Property WICFormulaLevelCd As String

#End Region
End Class
