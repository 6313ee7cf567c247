' Carries one file trace record across the service boundary as a data contract derived from
' WICBusinessObject. Each property is a plain get and set over its own private field, and each is
' marked as a data member, so the serializer reads and writes the record through these properties.
' No setter validates, converts or cross-checks its value, so nothing here keeps the timestamps in
' any order relative to each other. ProcessDtTime, ProcessRtnAlertDtTime and LateAlertDtTime are
' nullable and can stay unset, while SentDtTime and CalcLateDtTime always hold some value.
Imports TALMEBEX.Services.Base.BusinessObjects
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base

'business object class
<DataContractAttribute()>
Public Class FileTrace
	Inherits WICBusinessObject



	'Member variables
	Private _ID As System.Guid
    Private _BatchCd As String
    Private _FileNm As String
    ''' <summary>
    ''' SentDtTime and CalcLateDtTime are not nullable. If they are never assigned, they still
    ''' serialize as DateTimeOffset's default value, and the type alone cannot tell that default
    ''' apart from a time that was really set.
    ''' </summary>
    Private _SentDtTime As System.DateTimeOffset
    Private _CalcLateDtTime As System.DateTimeOffset
    ''' <summary>
    ''' Unlike the two times above, this and the two alert times are Nullable, so they stay Nothing
    ''' until assigned instead of holding the type's default timestamp.
    ''' </summary>
    Private _ProcessDtTime As Nullable(Of System.DateTimeOffset)
    Private _ProcessRtnCd As String
    Private _ProcessRtnDesc As String
    Private _ProcessRtnAlertDtTime As Nullable(Of System.DateTimeOffset)
    Private _LateAlertDtTime As Nullable(Of System.DateTimeOffset)
    ''' <summary>
    ''' The insert and modify audit stamps use DateTime without an offset, unlike the DateTimeOffset
    ''' trace times. Their time zone is therefore whatever the code setting them supplied.
    ''' </summary>
    Private _InsertStfpID As System.Guid
    Private _InsertDt As System.DateTime
    Private _ModifyStfpID As System.Guid
    Private _ModifyDt As System.DateTime

	''' <summary>
	''' The data member attributes sit on the properties rather than the fields, so the data
	''' contract serializer goes through these getters and setters. Renaming a property changes the
	''' serialized member name, which breaks any peer still using the old name.
	''' </summary>
	<DataMemberAttribute()>
	Public Overridable Property ID() As System.Guid
		Get
			Return _ID
		End Get
		Set(ByVal Value As System.Guid)
			_ID = Value
		End Set
	End Property

    <DataMemberAttribute()>
    Public Overridable Property BatchCd() As String
        Get
            Return _BatchCd
        End Get
        Set(ByVal Value As String)
            _BatchCd = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property FileNm() As String
        Get
            Return _FileNm
        End Get
        Set(ByVal Value As String)
            _FileNm = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property SentDtTime() As System.DateTimeOffset
        Get
            Return _SentDtTime
        End Get
        Set(ByVal Value As System.DateTimeOffset)
            _SentDtTime = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property CalcLateDtTime() As System.DateTimeOffset
        Get
            Return _CalcLateDtTime
        End Get
        Set(ByVal Value As System.DateTimeOffset)
            _CalcLateDtTime = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ProcessDtTime() As Nullable(Of System.DateTimeOffset)
        Get
            Return _ProcessDtTime
        End Get
        Set(ByVal Value As Nullable(Of System.DateTimeOffset))
            _ProcessDtTime = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ProcessRtnCd() As String
        Get
            Return _ProcessRtnCd
        End Get
        Set(ByVal Value As String)
            _ProcessRtnCd = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ProcessRtnDesc() As String
        Get
            Return _ProcessRtnDesc
        End Get
        Set(ByVal Value As String)
            _ProcessRtnDesc = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property ProcessRtnAlertDtTime() As Nullable(Of System.DateTimeOffset)
        Get
            Return _ProcessRtnAlertDtTime
        End Get
        Set(ByVal Value As Nullable(Of System.DateTimeOffset))
            _ProcessRtnAlertDtTime = Value
        End Set
    End Property

    <DataMemberAttribute()>
    Public Overridable Property LateAlertDtTime() As Nullable(Of System.DateTimeOffset)
        Get
            Return _LateAlertDtTime
        End Get
        Set(ByVal Value As Nullable(Of System.DateTimeOffset))
            _LateAlertDtTime = Value
        End Set
    End Property

	<DataMemberAttribute()>
	Public Overridable Property InsertStfpID() As System.Guid
			Get
			Return _InsertStfpID
			End Get
			Set(ByVal Value As System.Guid)
			_InsertStfpID = Value
			End Set
    End Property

	<DataMemberAttribute()>
	Public Overridable Property InsertDt() As System.DateTime
			Get
			Return _InsertDt
			End Get
			Set(ByVal Value As System.DateTime)
			_InsertDt = Value
			End Set
    End Property

	<DataMemberAttribute()>
	Public Overridable Property ModifyStfpID() As System.Guid
			Get
			Return _ModifyStfpID
			End Get
			Set(ByVal Value As System.Guid)
			_ModifyStfpID = Value
			End Set
    End Property

	<DataMemberAttribute()>
	Public Overridable Property ModifyDt() As System.DateTime
			Get
			Return _ModifyDt
			End Get
			Set(ByVal Value As System.DateTime)
			_ModifyDt = Value
			End Set
    End Property

End Class
