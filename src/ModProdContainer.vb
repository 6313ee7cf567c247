Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement

''' <summary>
''' Data contract exchanged with other services. Wire names come from the property names and the CLR
''' namespace, so renaming either breaks callers. Guid and Decimal members cannot be Nothing, so a
''' missing value arrives as Guid.Empty or 0. Only StartFINr can be Nothing, and it holds 0-255.
''' </summary>
<DataContract()> _
Public Class ModProdContainer
	Inherits WICBusinessObject


#Region "Properties"

    'ModProdContainer CLASss Property ID-- PRIMARY KEY
	<DataMember()> _
	Public Overridable Property ID() As Guid

    'ModProdContainer CLASss Property MRx_ID
	<DataMember()> _
	Public Overridable Property MRx_ID() As Guid

    'ModProdContainer CLASss Property PCon_ID
	<DataMember()> _
	Public Overridable Property PCon_ID() As Guid

    'ModProdContainer CLASss Property OddEvenCd
	<DataMember()> _
	Public Overridable Property OddEvenCd() As String

    'ModProdContainer CLASss Property InsertStfpID
	<DataMember()> _
	Public Overridable Property InsertStfpID() As Guid

    'ModProdContainer CLASss Property InsertDt
	<DataMember()> _
	Public Overridable Property InsertDt() As DateTime

    'ModProdContainer CLASss Property ModifyStfpID
	<DataMember()> _
	Public Overridable Property ModifyStfpID() As Guid

    'ModProdContainer CLASss Property ModifyDt
	<DataMember()> _
	Public Overridable Property ModifyDt() As DateTime

    'ModProdContainer CLASss Property StartFINr
	<DataMember()> _
	Public Overridable Property StartFINr() As Nullable(Of Byte)

    'ModProdContainer CLASss Property FullItemQt
	<DataMember()> _
	Public Overridable Property FullItemQt() As Decimal

    'ModProdContainer CLASss Property Partial2ItemQt
	<DataMember()> _
	Public Overridable Property Partial2ItemQt() As Decimal

    'ModProdContainer CLASss Property Partial1ItemQt
	<DataMember()> _
	Public Overridable Property Partial1ItemQt() As Decimal

#End Region

End Class
