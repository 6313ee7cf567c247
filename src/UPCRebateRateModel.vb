Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement

''' <summary>
''' Rebate rate keyed by DP_ID. RebateRt is nullable, so Nothing (no rate sent) is not the same as
''' 0. Check HasValue before reading Value, which throws InvalidOperationException when empty.
''' </summary>
<DataContract()> _
Public Class UPCRebateRateModel
	Inherits WICBusinessObject


#Region "Properties"

    'UPCRebateRateModel CLASss Property ID-- PRIMARY KEY
	<DataMember()> _
	Public Overridable Property ID() As Guid

    'UPCRebateRateModel CLASss Property DP_ID
	<DataMember()> _
	Public Overridable Property DP_ID() As Guid

    'UPCRebateRateModel CLASss Property RebateRt
	<DataMember()> _
	Public Overridable Property RebateRt() As Nullable(Of Decimal)

    'UPCRebateRateModel CLASss Property InsertStfpID
	<DataMember()> _
	Public Overridable Property InsertStfpID() As Guid

    'UPCRebateRateModel CLASss Property InsertDt
	<DataMember()> _
	Public Overridable Property InsertDt() As DateTime

    'UPCRebateRateModel CLASss Property ModifyStfpID
	<DataMember()> _
	Public Overridable Property ModifyStfpID() As Guid

    'UPCRebateRateModel CLASss Property ModifyDt
	<DataMember()> _
	Public Overridable Property ModifyDt() As DateTime

#End Region

End Class
