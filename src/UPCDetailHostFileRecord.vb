' Holds one UPC detail row for a fixed-layout host file and renders each numeric, date and flag
' value as a zero-padded or coded string through a read-only companion property. Most of those
' companions give an empty string when the source is Nothing. Each detail carries its own list of
' UPCPricingHostFileRecord children. A shared counter is reset by InitiateRecSequenceNumber and
' advanced by IncrementedRecordSequenceNumber, and it numbers records across all instances in the
' process. Copying a number into RecordSeqID is left to the caller.
Imports System.Runtime.Serialization
Imports TALMEBEX.Services.Base.BusinessObjects
Imports System.Text
Imports Microsoft.VisualBasic

Partial Public Class UPCDetailHostFileRecord

    Inherits WICBusinessObject
#Region "Constructors"

#End Region

#Region "Constants"

    ''' <summary>
    ''' Eight characters in the same yyyyMMdd shape the date properties produce, matching
    ''' DATE_LENGTH.
    ''' </summary>
    Private Const DEFAULT_END_DATE As String = "29991231"
    ''' <summary>
    ''' Record-type code for detail rows; the pricing record class uses "DP" for its own.
    ''' </summary>
    Private Const DPRECORD As String = "D4"
    ''' <summary>
    ''' Field widths of the layout: REC_SEQ_LENGTH matches the six digits RecordSeqIDString pads to,
    ''' and DATE_LENGTH matches the eight characters of yyyyMMdd.
    ''' </summary>
    Private Const REC_SEQ_LENGTH As Int32 = 6
    Private Const UPC_LENGTH As Int32 = 17
    Private Const DESC_LENGTH As Int32 = 50
    Private Const CAT_DESC_LENGTH As Int32 = 20
    Private Const SHORT_DESC_LENGTH As Int32 = 24
    Private Const UOM_LENGTH As Int32 = 10
    Private Const DATE_LENGTH As Int32 = 8


#End Region

#Region "Class-Level Variables"

#End Region


#Region "Properties"


    <DataMember()> _
    Public Property RecordID As String = String.Empty

    ''' <summary>
    ''' Fixed value with no setter and no DataMember attribute, so every instance reports the same
    ''' message type.
    ''' </summary>
    Private _MessageType As String = "1344"

    <DataMember()> _
    Public Property RecordSeqID As Nullable(Of Int32)

    ''' <summary>
    ''' Reads the auto-property's backing field _RecordSeqID. For example, 42 becomes "000042", a
    ''' value above 999999 keeps all its digits, and Nothing gives an empty string.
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

    Public ReadOnly Property MessageType As String
        Get
            Return _MessageType
        End Get

    End Property

    ''' <summary>
    ''' Always "0"; the read-only property below exposes it with no way to change it.
    ''' </summary>
    Private _ManualVoucherInd As String = "0"

    Public ReadOnly Property ManualVoucherInd As String
        Get
            Return _ManualVoucherInd
        End Get
    End Property

    <DataMember()> _
    Public Property UPCDesc As String = String.Empty

    <DataMember()> _
    Public Property CtgNumber As Nullable(Of Byte)
    ''' <summary>
    ''' Two-digit padding: 7 gives "07", and Nothing gives an empty string.
    ''' </summary>
    Public ReadOnly Property CtgNumberString As String
        Get
            Dim str As String = String.Empty
            If _CtgNumber.HasValue Then
                str = _CtgNumber.Value.ToString("00")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property CtgDesc As String = String.Empty

    <DataMember()> _
    Public Property CtgShortDesc As String = String.Empty

    <DataMember()> _
    Public Property SubctgNumber As Nullable(Of Int16)
    ''' <summary>
    ''' Three-digit padding: 5 gives "005".
    ''' </summary>
    Public ReadOnly Property SubctgNumberString As String
        Get
            Dim str As String = String.Empty
            If _SubctgNumber.HasValue Then
                str = _SubctgNumber.Value.ToString("000")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property SubctgDesc As String = String.Empty

    <DataMember()> _
    Public Property SubctgShortDesc As String = String.Empty

    <DataMember()> _
    Public Property UPCUnitOfMeasure As String = String.Empty

    <DataMember()> _
    Public Property PackageSize As Nullable(Of Decimal)
    ''' <summary>
    ''' A custom numeric format with no decimal places rounds the fraction away, so 12.4 gives
    ''' "00012" and 3 gives "00003".
    ''' </summary>
    Public ReadOnly Property PackageSizeString As String
        Get
            Dim str As String = String.Empty
            If _PackageSize.HasValue Then
                str = _PackageSize.Value.ToString("00000")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property BenefitQty As Nullable(Of Decimal)
    ''' <summary>
    ''' Same five-digit whole-number rendering as PackageSizeString, so 2.4 gives "00002".
    ''' </summary>
    Public ReadOnly Property BenefitQtyString As String
        Get
            Dim str As String = String.Empty
            If _BenefitQty.HasValue Then
                str = _BenefitQty.Value.ToString("00000")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property BenefitDesc As String = String.Empty

    <DataMember()> _
   Public Property PriceType As String = String.Empty

    <DataMember()> _
    Public Property EffectiveDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Eight digits, year then month then day, with no separators; Nothing gives an empty string.
    ''' </summary>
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
    Public Property EndDate As Nullable(Of DateTime)
    ''' <summary>
    ''' An unset end date yields an empty string; DEFAULT_END_DATE is not substituted by this
    ''' property.
    ''' </summary>
    Public ReadOnly Property EndDateString As String
        Get
            Dim str As String = String.Empty
            If _EndDate.HasValue Then
                str = _EndDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property UPCLength As Nullable(Of Byte)
    ''' <summary>
    ''' Two-digit padding of the stored length; nothing here compares it with UPCNumber.
    ''' </summary>
    Public ReadOnly Property UPCLengthString As String
        Get
            Dim str As String = String.Empty
            If _UPCLength.HasValue Then
                str = _UPCLength.Value.ToString("00")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property PurchaseInd As Nullable(Of Boolean)
    ''' <summary>
    ''' An unset indicator renders as "0", the same as False, so the string cannot tell the two
    ''' apart.
    ''' </summary>
    Public ReadOnly Property PurchaseIndString As String
        Get
            Dim str As String = String.Empty
            If _PurchaseInd.HasValue Then
                If _PurchaseInd.Value Then
                    str = "1"
                Else
                    str = "0"
                End If
            Else
                str = "0"
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property Generic As Nullable(Of Boolean)
    ''' <summary>
    ''' Unlike PurchaseIndString, an unset value renders as an empty string, so True, False and
    ''' Nothing give "1", "0" and "".
    ''' </summary>
    Public ReadOnly Property GenericString As String
        Get
            Dim str As String = String.Empty
            If _Generic.HasValue Then
                If _Generic.Value Then
                    str = "1"
                Else
                    str = "0"
                End If
            Else
                str = String.Empty
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property SubctgBroadBandDesc As String = String.Empty

    <DataMember()> _
    Public Property SubctgBroadBandShortDesc As String = String.Empty

    <DataMember()> _
    Public Property CtgEffectiveDate As Nullable(Of DateTime)
    Public ReadOnly Property CtgEffectiveDateString As String
        Get
            Dim str As String = String.Empty
            If _CtgEffectiveDate.HasValue Then
                str = _CtgEffectiveDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property CtgEndDate As Nullable(Of DateTime)
    Public ReadOnly Property CtgEndDateString As String
        Get
            Dim str As String = String.Empty
            If _CtgEndDate.HasValue Then
                str = _CtgEndDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    ''' <summary>
    ''' These two are plain strings, unlike the other effective and end dates, so they pass through
    ''' as assigned with no yyyyMMdd formatting.
    ''' </summary>
    <DataMember()> _
   Public Property SubCtgBroadBandEffectiveDate As String = String.Empty

    <DataMember()> _
  Public Property SubCtgBroadBandEndDate As String = String.Empty


    <DataMember()> _
    Public Property SubCtgEffectiveDate As Nullable(Of DateTime)
    Public ReadOnly Property SubCtgEffectiveDateString As String
        Get
            Dim str As String = String.Empty
            If _SubCtgEffectiveDate.HasValue Then
                str = _SubCtgEffectiveDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    <DataMember()> _
    Public Property SubCtgEndDate As Nullable(Of DateTime)
    Public ReadOnly Property SubCtgEndDateString As String
        Get
            Dim str As String = String.Empty
            If _SubCtgEndDate.HasValue Then
                str = _SubCtgEndDate.Value.ToString("yyyyMMdd")
            End If
            Return str
        End Get

    End Property

    ''' <summary>
    ''' Char defaults to the null character Chr(0) until it is assigned.
    ''' </summary>
    <DataMember()> _
    Public Property CtgBroadBandIn As Char

    ''' <summary>
    ''' Starts as an empty list on construction; the setter can replace it with any list, including
    ''' Nothing.
    ''' </summary>
    Private _UPCPricingHostFileRecordList As New List(Of UPCPricingHostFileRecord)
    <DataMember()> _
    Public Overridable Property UPCPricingHostFileRecordList() As List(Of UPCPricingHostFileRecord)
        Get
            Return _UPCPricingHostFileRecordList
        End Get
        Set(ByVal value As List(Of UPCPricingHostFileRecord))
            _UPCPricingHostFileRecordList = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the shared counter without changing it.
    ''' </summary>
    Public Shared ReadOnly Property RecordSequenceNumber() As Int32
        Get

            Return _recordSequenceNumber

        End Get

    End Property

    ''' <summary>
    ''' Each read increments the shared counter and returns the new value, so after
    ''' InitiateRecSequenceNumber the first read gives 1 and the next gives 2. Reading it only to
    ''' inspect it, for instance from a debugger watch, also advances the count.
    ''' </summary>
    Public Shared ReadOnly Property IncrementedRecordSequenceNumber() As Int32
        Get

            _recordSequenceNumber += 1

            Return _recordSequenceNumber

        End Get

    End Property

#End Region



    ''' <summary>
    ''' Shared by every instance of the class in the process, so numbering continues across records
    ''' until it is reset.
    ''' </summary>
    Private Shared _recordSequenceNumber As Int32


    ''' <summary>
    ''' Resets to 0 so the next IncrementedRecordSequenceNumber read yields 1. Call it before
    ''' numbering a new file, or numbering carries on from the previous run in the same process.
    ''' </summary>
    Public Shared Sub InitiateRecSequenceNumber()
        _recordSequenceNumber = 0
    End Sub


#Region "Methods"


#End Region

End Class
