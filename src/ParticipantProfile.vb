Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement

''' <summary>
''' MinAgeMoNr and MaxAgeMoNr are Bytes, so ages run 0-255 months, and nothing here checks that the
''' minimum is at most the maximum. HasChangeFoodRule has three states: Nothing is not the same as
''' False.
''' </summary>
<DataContract()> _
Public Class ParticipantProfile
	Inherits WICBusinessObject


#Region "Properties"

    'ParticipantProfile CLASss Property ID-- PRIMARY KEY
	<DataMember()> _
	Public Overridable Property ID() As Guid

    'ParticipantProfile CLASss Property ParticipantTypeCd
	<DataMember()> _
	Public Overridable Property ParticipantTypeCd() As String

    'ParticipantProfile CLASss Property SpecialDietIn
	<DataMember()> _
	Public Overridable Property SpecialDietIn() As Boolean

    'ParticipantProfile CLASss Property MultiplesIn
	<DataMember()> _
	Public Overridable Property MultiplesIn() As Boolean

    'ParticipantProfile CLASss Property MinAgeMoNr
	<DataMember()> _
	Public Overridable Property MinAgeMoNr() As Nullable(Of Byte)

    'ParticipantProfile CLASss Property MaxAgeMoNr
	<DataMember()> _
	Public Overridable Property MaxAgeMoNr() As Nullable(Of Byte)

    'ParticipantProfile CLASss Property Status
	<DataMember()> _
	Public Overridable Property Status() As String

    'ParticipantProfile CLASss Property ModifyStfpID
	<DataMember()> _
	Public Overridable Property ModifyStfpID() As Guid

    'ParticipantProfile CLASss Property ModifyDt
	<DataMember()> _
	Public Overridable Property ModifyDt() As DateTime

    'ParticipantProfile CLASss Property InsertStfpID
	<DataMember()> _
	Public Overridable Property InsertStfpID() As Guid

    'ParticipantProfile CLASss Property InsertDt
	<DataMember()> _
	Public Overridable Property InsertDt() As DateTime

    'ParticipantProfile CLASss Property FoodPackageSwitchIn
	<DataMember()> _
	Public Overridable Property FoodPackageSwitchIn() As Boolean

    'ParticipantProfile CLASss Property BFLevelCd
	<DataMember()> _
	Public Overridable Property BFLevelCd() As String

    'ParticipantProfile CLASss Property CombineAverageIn
	<DataMember()> _
	Public Overridable Property CombineAverageIn() As Boolean

    'ParticipantProfile CLASss Property HasChangeFoodRule
	<DataMember()> _
	Public Overridable Property HasChangeFoodRule() As Nullable(Of Boolean)

	''' <summary>
	''' DataContractSerializer does not run this initializer, so the list is Nothing if the sender
	''' left it out. Code adding links should guard for that.
	''' </summary>
	<DataMember()> _
	Public Overridable Property ModRXPartProfileList() As ServiceList(Of ModRXPartProfile) = New ServiceList(Of ModRXPartProfile)

	''' <summary>
	''' Serialized apart from ModRXPartProfileList; the same link may appear in both.
	''' </summary>
	<DataMember()> _
	Public Overridable Property ModRXPartProfileDeletedList() As ServiceList(Of ModRXPartProfile) = New ServiceList(Of ModRXPartProfile)

#End Region

End Class
