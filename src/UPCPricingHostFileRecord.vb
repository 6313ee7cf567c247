' Holds one UPC pricing row for a fixed-layout host file. Each nullable numeric or date value is
' paired with a read-only string property that zero-pads or formats it and gives an empty string
' when the value is Nothing. A list of these rows can hang off a UPC detail record through its
' UPCPricingHostFileRecordList.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects

<DataContract()> _
Partial Public Class UPCPricingHostFileRecord
    Inherits WICBusinessObject

#Region "Constants"

    ''' <summary>
    ''' Record-type code for pricing rows, distinct from the "D4" of detail rows.
    ''' </summary>
    Private Const DPRECORD As String = "DP"
    Private Const DEFAULT_END_DATE As String = "29991231"
    Private Const REC_SEQ_LENGTH As Int32 = 6
    Private Const UPC_LENGTH As Int32 = 17
    Private Const DESC_LENGTH As Int32 = 50
    Private Const UOM_LENGTH As Int32 = 10

#End Region

#Region "Properties"

    <DataMember()> _
    Public Property RecordID As String = String.Empty

    <DataMember()> _
    Public Property RecordSeqID As Nullable(Of Int32)
    ''' <summary>
    ''' Same six-digit padding as the detail record: 42 gives "000042".
    ''' </summary>
    Public ReadOnly Property RecordSeqIDString As String
        Get
            Dim str As String = String.Empty
            If _RecordSeqID.HasValue Then
                str = _RecordSeqID.Value.ToString("000000")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property UPCNumber As String = String.Empty

    <DataMember()> _
    Public Property EffectiveDate As Nullable(Of DateTime)
    Public ReadOnly Property EffectiveDateString As String
        Get
            Dim str As String = String.Empty
            If _EffectiveDate.HasValue Then
                str = _EffectiveDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property PGNumber As Nullable(Of Byte)
    ''' <summary>
    ''' Two-digit padding: 3 gives "03".
    ''' </summary>
    Public ReadOnly Property PGNumberString As String
        Get
            Dim str As String = String.Empty
            If _PGNumber.HasValue Then
                str = _PGNumber.Value.ToString("00")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property PGNTEPrice As Nullable(Of Decimal)
    ''' <summary>
    ''' The seven-digit whole-number format rounds away any fraction, so 1234 gives "0001234" and
    ''' 12.4 gives "0000012".
    ''' </summary>
    Public ReadOnly Property PGNTEPriceString As String
        Get
            Dim str As String = String.Empty
            If _PGNTEPrice.HasValue Then
                str = _PGNTEPrice.Value.ToString("0000000")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property AuxRecordSeqID As Nullable(Of Int32)
    ''' <summary>
    ''' Three-digit padding, narrower than RecordSeqIDString: 7 gives "007", while 1000 keeps all
    ''' four digits.
    ''' </summary>
    Public ReadOnly Property AuxRecordSeqIDString As String
        Get
            Dim str As String = String.Empty
            If _AuxRecordSeqID.HasValue Then
                str = _AuxRecordSeqID.Value.ToString("000")
            End If
            Return str
        End Get

    End Property

#End Region

End Class
