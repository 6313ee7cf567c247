Imports System.Runtime.Serialization

Imports TALMEBEX.Services.Base.BusinessObjects

Imports TALMEBEX.Services.FoodManagement

''' <summary>
''' Wide contract sent whole on every exchange. Nullable members keep "not set" apart from zero, so
''' a Nothing MaxOverridePriceAmt is not the same as 0. Non-nullable DateTimeOffset members arrive
''' as DateTimeOffset.MinValue when absent, and they keep their offset. CategoryNr is a Byte (0-255)
''' and SubCategoryNr a Short, so values outside those ranges cannot be carried.
''' </summary>
<DataContract()> _
Public Class ProdContainerModel
	Inherits WICBusinessObject


#Region "Properties"

    'ProdContainerModel CLASss Property ID-- PRIMARY KEY
	<DataMember()> _
	Public Overridable Property ID() As Guid

    'ProdContainerModel CLASss Property Prod_ID
	<DataMember()> _
	Public Overridable Property Prod_ID() As Guid

    'ProdContainerModel CLASss Property UnitsPerContainerNr
	<DataMember()> _
	Public Overridable Property UnitsPerContainerNr() As Decimal

    'ProdContainerModel CLASss Property ContainerSizeCd
	<DataMember()> _
	Public Overridable Property ContainerSizeCd() As String

    'ProdContainerModel CLASss Property FIDc
	<DataMember()> _
	Public Overridable Property FIDc() As String

    'ProdContainerModel CLASss Property PreparedSizeNr
	<DataMember()> _
	Public Overridable Property PreparedSizeNr() As Nullable(Of Decimal)

    'ProdContainerModel CLASss Property OPCon_ID
	<DataMember()> _
	Public Overridable Property OPCon_ID() As Nullable(Of Guid)

    'ProdContainerModel CLASss Property OPCon_OptEquivalentRt
	<DataMember()> _
	Public Overridable Property OPCon_OptEquivalentRt() As Nullable(Of Decimal)

    'ProdContainerModel CLASss Property MaxOverridePriceAmt
	<DataMember()> _
	Public Overridable Property MaxOverridePriceAmt() As Nullable(Of Decimal)

    'ProdContainerModel CLASss Property MinOverridePriceAmt
	<DataMember()> _
	Public Overridable Property MinOverridePriceAmt() As Nullable(Of Decimal)

    'ProdContainerModel CLASss Property FC_ID
	<DataMember()> _
	Public Overridable Property FC_ID() As Guid

    'ProdContainerModel CLASss Property Name
	<DataMember()> _
	Public Overridable Property Name() As String

    'ProdContainerModel CLASss Property SubCategoryNr
	<DataMember()> _
	Public Overridable Property SubCategoryNr() As Short

    'ProdContainerModel CLASss Property UOMCd
	<DataMember()> _
	Public Overridable Property UOMCd() As String

    'ProdContainerModel CLASss Property FormulaTypeCd
	<DataMember()> _
	Public Overridable Property FormulaTypeCd() As String

    'ProdContainerModel CLASss Property InfantFoodIn
	<DataMember()> _
	Public Overridable Property InfantFoodIn() As Boolean

    'ProdContainerModel CLASss Property AutoSplitAcrossFIIn
	<DataMember()> _
	Public Overridable Property AutoSplitAcrossFIIn() As Boolean

    'ProdContainerModel CLASss Property CategoryNr
	<DataMember()> _
	Public Overridable Property CategoryNr() As Byte

    'ProdContainerModel CLASss Property FormulaIn
	<DataMember()> _
	Public Overridable Property FormulaIn() As Boolean

    'ProdContainerModel CLASss Property ExemptInfantFormulaIn
	<DataMember()> _
	Public Overridable Property ExemptInfantFormulaIn() As Nullable(Of Boolean)

    'ProdContainerModel CLASss Property MedicalFoodIn
	<DataMember()> _
	Public Overridable Property MedicalFoodIn() As Nullable(Of Boolean)

    'ProdContainerModel CLASss Property DirectShipCandidateIn
	<DataMember()> _
	Public Overridable Property DirectShipCandidateIn() As Boolean

    'ProdContainerModel CLASss Property PriceResendIn
	<DataMember()> _
	Public Overridable Property PriceResendIn() As Boolean

    'ProdContainerModel CLASss Property CashValueVoucherIn
	<DataMember()> _
	Public Overridable Property CashValueVoucherIn() As Nullable(Of Boolean)

    'ProdContainerModel CLASss Property CombineAverageIn
	<DataMember()> _
	Public Overridable Property CombineAverageIn() As Boolean

    'ProdContainerModel CLASss Property ProrateToZeroIn
	<DataMember()> _
	Public Overridable Property ProrateToZeroIn() As Boolean

    'ProdContainerModel CLASss Property Prorate2Pct
	<DataMember()> _
	Public Overridable Property Prorate2Pct() As Decimal

    'ProdContainerModel CLASss Property Prorate1Pct
	<DataMember()> _
	Public Overridable Property Prorate1Pct() As Decimal

    'ProdContainerModel CLASss Property MinimumIssuanceNr
	<DataMember()> _
	Public Overridable Property MinimumIssuanceNr() As Decimal

    'ProdContainerModel CLASss Property MultiplierIssuanceNr
	<DataMember()> _
	Public Overridable Property MultiplierIssuanceNr() As Nullable(Of Decimal)

    'ProdContainerModel CLASss Property DecimalBasedIssuanceCd
	<DataMember()> _
	Public Overridable Property DecimalBasedIssuanceCd() As String

    'ProdContainerModel CLASss Property EffectiveDt
	<DataMember()> _
	Public Overridable Property EffectiveDt() As DateTimeOffset

    'ProdContainerModel CLASss Property EndDt
	<DataMember()> _
	Public Overridable Property EndDt() As DateTimeOffset

    'ProdContainerModel CLASss Property ShortName
	<DataMember()> _
	Public Overridable Property ShortName() As String

    'ProdContainerModel CLASss Property ProdEffDt
	<DataMember()> _
	Public Overridable Property ProdEffDt() As DateTimeOffset

    'ProdContainerModel CLASss Property ProdEdDt
	<DataMember()> _
	Public Overridable Property ProdEdDt() As DateTimeOffset

    'ProdContainerModel CLASss Property ProdShortName
	<DataMember()> _
	Public Overridable Property ProdShortName() As String

    'ProdContainerModel CLASss Property CatEffDt
	<DataMember()> _
	Public Overridable Property CatEffDt() As DateTimeOffset

    'ProdContainerModel CLASss Property CatEndDt
	<DataMember()> _
	Public Overridable Property CatEndDt() As DateTimeOffset

	''' <summary>
	''' The initializer runs only when the object is built with New. DataContractSerializer skips
	''' constructors and initializers, so if a sender leaves this member out, the list is Nothing
	''' after deserialization. Check for Nothing before use.
	''' </summary>
	<DataMember()> _
	Public Overridable Property FIRebateRateModelList() As ServiceList(Of FIRebateRateModel) = New ServiceList(Of FIRebateRateModel)

	''' <summary>
	''' Serialized separately from FIRebateRateModelList, and nothing here stops one item from being
	''' in both. It can also arrive as Nothing.
	''' </summary>
	<DataMember()> _
	Public Overridable Property FIRebateRateModelDeletedList() As ServiceList(Of FIRebateRateModel) = New ServiceList(Of FIRebateRateModel)

	''' <summary>
	''' As with FIRebateRateModelList, this can arrive as Nothing despite the initializer.
	''' </summary>
	<DataMember()> _
	Public Overridable Property DetailProductModelList() As ServiceList(Of DetailProductModel) = New ServiceList(Of DetailProductModel)

	''' <summary>
	''' Kept apart from DetailProductModelList; nothing here stops one item from being in both.
	''' </summary>
	<DataMember()> _
	Public Overridable Property DetailProductModelDeletedList() As ServiceList(Of DetailProductModel) = New ServiceList(Of DetailProductModel)

#End Region

End Class
