' Serializable data contract for a manufacturer's contact, phone, fax and address details, audit
' stamps and a status string, plus two pairs of child lists. Each child type, ManufacturerProduct
' and ManufacturerContainer, has one list for current entries and a separate list named for
' deleted entries. The two lists in each pair are independent, and nothing in this class moves
' items between them.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

''' <summary>
''' Manufacturer
''' </summary>
<DataContract()> _
Partial Public Class Manufacturer
    Inherits WICBusinessObject


#Region "Properties"

    ''' <summary>
    ''' Primary identifier; the Guid default is Guid.Empty until it is assigned.
    ''' </summary>
    <DataMember()> _
   Public Overridable Property ID As Guid

    <DataMember()> _
    Public Overridable Property ContactTitle As String

    <DataMember()> _
    Public Overridable Property Name As String

    <DataMember()> _
    Public Overridable Property BusinessAreaCode As String

    ''' <summary>
    ''' Phone and fax numbers are split into separate area code, number and extension strings, and
    ''' no format is enforced here.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property BusinessPhoneNr As String

    <DataMember()> _
    Public Overridable Property BusinessPhoneExt As String

    <DataMember()> _
    Public Overridable Property FaxAreaCode As String

    <DataMember()> _
    Public Overridable Property FaxPhoneNr As String

    <DataMember()> _
    Public Overridable Property EmailAddress As String

    <DataMember()> _
    Public Overridable Property ContactNm As String

    <DataMember()> _
    Public Overridable Property AttentionNm As String

    <DataMember()> _
    Public Overridable Property StreetAddrLine1 As String

    <DataMember()> _
    Public Overridable Property StreetAddrLine2 As String

    <DataMember()> _
    Public Overridable Property Suite As String

    <DataMember()> _
    Public Overridable Property POBox As String

    <DataMember()> _
    Public Overridable Property City As String

    <DataMember()> _
    Public Overridable Property State As String

    ''' <summary>
    ''' The ZIP code and its ZIP+4 suffix are kept as separate strings with no length or digit check
    ''' here.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property ZipCode As String

    <DataMember()> _
    Public Overridable Property ZipPlus4 As String

    <DataMember()> _
    Public Overridable Property CountyNm As String

    <DataMember()> _
    Public Overridable Property Comment As String

    <DataMember()> _
    Public Overridable Property InsertStfpID As Guid

    ''' <summary>
    ''' Date is the Visual Basic alias of DateTime, so these audit stamps have the same type as the
    ''' DateTime stamps in the sibling classes.
    ''' </summary>
    <DataMember()> _
    Public Overridable Property InsertDt As Date

    <DataMember()> _
    Public Overridable Property ModifyStfpID As Guid

    <DataMember()> _
    Public Overridable Property ModifyDt As Date

    <DataMember()> _
    Public Overridable Property Status As String

#End Region

#Region "Collections"

    ''' <summary>
    ''' On construction the backing field holds an empty list, so the getter returns a usable list
    ''' until the setter replaces it. The setter accepts any list, including Nothing.
    ''' </summary>
    Private _ManufacturerProductList As New ServiceList(Of ManufacturerProduct)
    <DataMember()> _
    Public Overridable Property ManufacturerProductList() As ServiceList(Of ManufacturerProduct)
        Get
            Return _ManufacturerProductList
        End Get
        Set(ByVal value As ServiceList(Of ManufacturerProduct))
            _ManufacturerProductList = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from the product list above, and it is also created empty with each new instance.
    ''' </summary>
    Private _ManufacturerProductDeletedList As New ServiceList(Of ManufacturerProduct)
    <DataMember()> _
    Public Overridable Property ManufacturerProductDeletedList() As ServiceList(Of ManufacturerProduct)
        Get
            Return _ManufacturerProductDeletedList
        End Get
        Set(ByVal value As ServiceList(Of ManufacturerProduct))
            _ManufacturerProductDeletedList = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the product lists: the list starts empty, and the setter swaps in the whole
    ''' list.
    ''' </summary>
    Private _ManufacturerContainerList As New ServiceList(Of ManufacturerContainer)
    <DataMember()> _
    Public Overridable Property ManufacturerContainerList() As ServiceList(Of ManufacturerContainer)
        Get
            Return _ManufacturerContainerList
        End Get
        Set(ByVal value As ServiceList(Of ManufacturerContainer))
            _ManufacturerContainerList = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from ManufacturerContainerList; an item may sit in either list or both, since
    ''' nothing here checks for that.
    ''' </summary>
    Private _ManufacturerContainerDeletedList As New ServiceList(Of ManufacturerContainer)
    <DataMember()> _
    Public Overridable Property ManufacturerContainerDeletedList() As ServiceList(Of ManufacturerContainer)
        Get
            Return _ManufacturerContainerDeletedList
        End Get
        Set(ByVal value As ServiceList(Of ManufacturerContainer))
            _ManufacturerContainerDeletedList = value
        End Set
    End Property



#End Region

    
End Class
