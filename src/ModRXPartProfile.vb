Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement

''' <summary>
''' Link record between MRx_ID and PPro_ID. No member is IsRequired, so an absent DefaultModelIn
''' arrives as False and absent IDs as Guid.Empty, the same as values actually sent.
''' </summary>
<DataContract()> _
Public Class ModRXPartProfile
	Inherits WICBusinessObject


#Region "Properties"

    'ModRXPartProfile CLASss Property ID-- PRIMARY KEY
	<DataMember()> _
	Public Overridable Property ID() As Guid

    'ModRXPartProfile CLASss Property MRx_ID
	<DataMember()> _
	Public Overridable Property MRx_ID() As Guid

    'ModRXPartProfile CLASss Property PPro_ID
	<DataMember()> _
	Public Overridable Property PPro_ID() As Guid

    'ModRXPartProfile CLASss Property DefaultModelIn
	<DataMember()> _
	Public Overridable Property DefaultModelIn() As Boolean

    'ModRXPartProfile CLASss Property InsertStfpID
	<DataMember()> _
	Public Overridable Property InsertStfpID() As Guid

    'ModRXPartProfile CLASss Property InsertDt
	<DataMember()> _
	Public Overridable Property InsertDt() As DateTime

#End Region

End Class
