' Builds the text fields of one abbreviated host file record describing a food category and
' sub-category. The constructor sets the record id. Each numeric field is kept nullable and
' exposed twice: as the raw value and as a zero-padded string of fixed width, which is empty when
' unset. The description getters right-pad their stored text with spaces to 50 characters, so each
' returns a field of constant width.
Imports TALMEBEX.Services.Base.BusinessObjects
Imports System.Runtime.Serialization

Public Class UPCDetailAbbreviatedHostFileRecord
    Inherits WICBusinessObject

#Region "Constants"
    Private Const DEFAULT_END_DATE As String = "29991231"
    Private Const D6RECORD As String = "D6"
    Private Const REC_SEQ_LENGTH As Integer = 6
    Private Const DESC_LENGTH As Integer = 50
    Private Const SHORT_DESC_LENGTH As Integer = 24
    Private Const UOM_LENGTH As Integer = 50
#End Region

#Region "Private Members"
    Private _RecordID As String = String.Empty
    Private _RecordSeqID As Nullable(Of Integer)

    ''' <summary>
    ''' New records start with this fixed message type unless the setter replaces it.
    ''' </summary>
    Private _MessageType As String = "1344"
    Private _Filler As String = Space(67)

    Private _CtgNumber As Nullable(Of Byte)
    Private _CtgDesc As String = String.Empty

    Private _SubctgNumber As Nullable(Of Short)
    Private _SubctgDesc As String = String.Empty

    Private _BenefitDesc As String = String.Empty
#End Region

#Region "Public Properties"

    <DataMember()> _
    Public Property RecordID() As String
        Get
            Return _RecordID
        End Get
        Set(ByVal value As String)
            _RecordID = value
        End Set
    End Property

    <DataMember()> _
    Public Property RecordSeqID() As Nullable(Of Integer)
        Get
            Return _RecordSeqID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _RecordSeqID = value
        End Set
    End Property

    Public ReadOnly Property RecordSeqIDString() As String
        Get
            Dim strID As String = String.Empty
            If Me._RecordSeqID.HasValue Then
                ' Format "000000" pads to six digits, so 42 becomes "000042". Values above 999999
                ' print more digits, and negatives keep a leading minus, so -42 becomes "-000042".
                strID = Me._RecordSeqID.Value.ToString("000000")
            End If
            Return strID
        End Get

    End Property

    <DataMember()> _
    Public Property MessageType() As String
        Get
            Return _MessageType
        End Get
        Set(ByVal value As String)
            _MessageType = value
        End Set
    End Property

    <DataMember()> _
    Public Property CtgNumber() As Nullable(Of Byte)
        Get
            Return _CtgNumber
        End Get
        Set(ByVal value As Nullable(Of Byte))
            _CtgNumber = value
        End Set
    End Property

    Public ReadOnly Property CtgNumberString() As String
        Get
            Dim strID As String = String.Empty
            If Me._CtgNumber.HasValue Then
                ' Two-digit pad: 7 becomes "07". Byte allows up to 255, which prints three digits.
                strID = Me._CtgNumber.Value.ToString("00")
            End If
            Return strID
        End Get

    End Property

    ''' <summary>
    ''' Stored text of 4 characters, such as "Milk", comes back followed by 46 spaces; Nothing
    ''' counts as length 0 and yields 50 spaces. Text over 50 characters makes Space receive a
    ''' negative count, which raises ArgumentException, so the setter must be given at most 50
    ''' characters. The same holds for SubctgDesc and BenefitDesc.
    ''' </summary>
    <DataMember()> _
    Public Property CtgDesc() As String
        Get
            Return _CtgDesc & Space(DESC_LENGTH - Len(_CtgDesc))
        End Get
        Set(ByVal value As String)
            _CtgDesc = value
        End Set
    End Property

    <DataMember()> _
    Public Property SubctgNumber() As Nullable(Of Short)
        Get
            Return _SubctgNumber
        End Get
        Set(ByVal value As Nullable(Of Short))
            _SubctgNumber = value
        End Set
    End Property

    Public ReadOnly Property SubctgNumberString() As String
        Get
            Dim strID As String = String.Empty
            If Me._SubctgNumber.HasValue Then
                ' Three-digit pad: 12 becomes "012".
                strID = Me._SubctgNumber.Value.ToString("000")
            End If
            Return strID
        End Get

    End Property

    <DataMember()> _
    Public Property SubctgDesc() As String
        Get
            Return _SubctgDesc & Space(DESC_LENGTH - Len(_SubctgDesc))
        End Get
        Set(ByVal value As String)
            _SubctgDesc = value
        End Set
    End Property

    <DataMember()> _
    Public Property BenefitDesc() As String
        Get
            Return _BenefitDesc & Space(DESC_LENGTH - Len(_BenefitDesc))
        End Get
        Set(ByVal value As String)
            _BenefitDesc = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Runs after the field initializers, so RecordID ends up as the D6RECORD constant rather than
    ''' the empty string it was declared with.
    ''' </summary>
    Public Sub New()
        Me.RecordID = D6RECORD
    End Sub
End Class
