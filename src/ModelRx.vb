' Carries one ModelRx record: a name, six optional Byte counts, a display sequence, insert and
' modify Guid/Date pairs, an effective date range, and two pairs of main and deleted child lists.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Public Class ModelRx
    Inherits WICBusinessObject

    <DataMember()> _ 
    Public Overridable Property ID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property Name() As String
    ''' <summary>
    ''' Each ChecksNr count is Nullable(Of Byte), holding 0 to 255 or Nothing. For example,
    ''' converting 256 to Byte throws OverflowException under VB's default overflow checking.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property FullChecksNr() As System.Nullable(Of Byte)
    <DataMember()> _ 
    Public Overridable Property Partial2ChecksNr() As System.Nullable(Of Byte)
    <DataMember()> _ 
    Public Overridable Property Partial1ChecksNr() As System.Nullable(Of Byte)
    ''' <summary>
    ''' DisplaySeqNr is not nullable, so an unset value is 0 rather than Nothing.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property DisplaySeqNr() As Byte
    <DataMember()> _ 
    Public Overridable Property InsertStfpID() As System.Guid
    ''' <summary>
    ''' InsertDt and ModifyDt are Date values with no offset, while EffectiveDt and EndDt are
    ''' DateTimeOffset, so comparing the two kinds needs an explicit conversion.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property InsertDt() As Date
    <DataMember()> _ 
    Public Overridable Property ModifyStfpID() As System.Guid
    <DataMember()> _ 
    Public Overridable Property ModifyDt() As Date
    <DataMember()> _ 
    Public Overridable Property FullFormulaChecksNr() As System.Nullable(Of Byte)
    <DataMember()> _ 
    Public Overridable Property Partial2FormulaChecksNr() As System.Nullable(Of Byte)
    <DataMember()> _ 
    Public Overridable Property Partial1FormulaChecksNr() As System.Nullable(Of Byte)
    <DataMember()> _
    Public Overridable Property EffectiveDt() As System.DateTimeOffset
    <DataMember()> _
    Public Overridable Property EndDt() As System.DateTimeOffset
    ''' <summary>
    ''' These four lists start empty on a new instance, but not after deserialization when they are
    ''' absent from the payload.
    ''' </summary>
    <DataMember()> _ 
    Public Overridable Property ModRXPartProfileList() As ServiceList(Of ModRXPartProfile) = New ServiceList(Of ModRXPartProfile)()
    <DataMember()> _ 
    Public Overridable Property ModRXPartProfileDeletedList() As ServiceList(Of ModRXPartProfile) = New ServiceList(Of ModRXPartProfile)()
    <DataMember()> _ 
    Public Overridable Property ModProdContainerList() As ServiceList(Of ModProdContainer) = New ServiceList(Of ModProdContainer)()
    <DataMember()> _ 
    Public Overridable Property ModProdContainerDeletedList() As ServiceList(Of ModProdContainer) = New ServiceList(Of ModProdContainer)()
End Class
