''' <summary>
''' Tests the loading side of two read-only convertors. ProfileFallbackReadOnlyConvertor should copy
''' each fallback row in row order. DetailProductReadOnlyConvertor should copy each product and nest
''' under it the peer-group prices and rebate rates that carry its ID. A second product test leaves
''' optional columns null to pin down how each kind of null reads back.
''' </summary>
Public Class ReadOnlyConvertorTests

    ''' <summary>
    ''' Effective carries a -5 hour offset; Assert.Equal on DateTimeOffset compares instants, so
    ''' checks against these values confirm the moment but not the offset.
    ''' </summary>
    Private Shared ReadOnly Effective As New DateTimeOffset(2021, 3, 1, 0, 0, 0, TimeSpan.FromHours(-5))
    Private Shared ReadOnly Ending As New DateTimeOffset(2999, 12, 31, 0, 0, 0, TimeSpan.Zero)

    <Fact>
    Public Sub ProfileFallbackReadCopiesEachRuleInRowOrder()
        Dim ds As New ProfileFallbackReadOnlyDataset()
        ' After the ID come MinAge, MaxAge, Order and Fallback, the same order as the byte arrays
        ' asserted below.
        Dim first = ds.ProfileFallbackReadOnly.AddProfileFallbackReadOnlyRow(Guid.NewGuid(), 0, 5, 2, 1)
        Dim second = ds.ProfileFallbackReadOnly.AddProfileFallbackReadOnlyRow(Guid.NewGuid(), 6, 11, 1, 3)

        Dim entity = New ProfileFallbackReadOnlyConvertor().LoadDatasetIntoCollection(ds)

        Assert.Equal(2, entity.ProfileFallbackReadOnlyList.Count)
        Dim a = entity.ProfileFallbackReadOnlyList(0)
        Assert.Equal(first.ID, a.ID)
        ' Packing the four bytes into arrays checks every field in one assertion.
        Assert.Equal(New Byte() {0, 5, 2, 1}, New Byte() {a.MinAge, a.MaxAge, a.Order, a.Fallback})
        Dim b = entity.ProfileFallbackReadOnlyList(1)
        Assert.Equal(second.ID, b.ID)
        Assert.Equal(New Byte() {6, 11, 1, 3}, New Byte() {b.MinAge, b.MaxAge, b.Order, b.Fallback})
    End Sub

    ''' <summary>
    ''' Fills only the columns every product row needs, leaving UPC, sizes, quantities, ExcludeIn,
    ''' Man_ID and SentDtTm null for callers to set.
    ''' </summary>
    Private Shared Function AddProduct(ds As DetailProductReadOnlyDataset) As DetailProductReadOnlyDataset.DetailProductReadOnlyRow
        Dim row = ds.DetailProductReadOnly.NewDetailProductReadOnlyRow()
        row.ID = Guid.NewGuid()
        row.PCon_ID = Guid.NewGuid()
        row.Description = "Milk 1 gal"
        row.GenericIn = True
        row.EffectiveDt = Effective
        row.EndDt = Ending
        row.SentIn = False
        row.HidePricesFromVendorIn = False
        row.InsertStfpID = Guid.NewGuid()
        row.InsertDt = New DateTime(2021, 1, 1)
        row.ModifyStfpID = Guid.NewGuid()
        row.ModifyDt = New DateTime(2021, 2, 1)
        ds.DetailProductReadOnly.AddDetailProductReadOnlyRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Links the price to its product by DP_ID and leaves SubCatLevelIn, StandardDeviation and
    ''' SentDtTm null.
    ''' </summary>
    Private Shared Function AddPeerGroupPrice(ds As DetailProductReadOnlyDataset, product As DetailProductReadOnlyDataset.DetailProductReadOnlyRow, price As Decimal) As DetailProductReadOnlyDataset.DetailProductPeerGroupReadOnlyRow
        Dim row = ds.DetailProductPeerGroupReadOnly.NewDetailProductPeerGroupReadOnlyRow()
        row.ID = Guid.NewGuid()
        row.DP_ID = product.ID
        row.PG_ID = Guid.NewGuid()
        row.PriceAmt = price
        row.Factor = 1.5D
        row.EffectiveDt = Effective
        row.SentIn = True
        row.InsertDt = New DateTime(2021, 1, 1)
        row.InsertStfpID = Guid.NewGuid()
        row.ModifyDt = New DateTime(2021, 2, 1)
        row.ModifyStfpID = Guid.NewGuid()
        ds.DetailProductPeerGroupReadOnly.AddDetailProductPeerGroupReadOnlyRow(row)
        Return row
    End Function

    <Fact>
    Public Sub DetailProductReadNestsPricesAndRebateRatesUnderTheirProduct()
        Dim ds As New DetailProductReadOnlyDataset()
        Dim first = AddProduct(ds)
        first.UPC = "00012345678905"
        first.StoredUPC = "12345678905"
        first.TypeCd = "UPC"
        first.UnitofMeasureCd = "GAL"
        first.PackageSize = 128D
        first.BenefitQty = 1D
        first.BenefitDescription = "gallon"
        first.Quantity = 2D
        first.ExcludeIn = True
        first.Man_ID = Guid.NewGuid()
        first.ContainerSizeCd = "L"
        first.SentDtTm = Effective.AddDays(1)
        Dim second = AddProduct(ds)
        ' Each product gets one price and only the second a rebate rate, so a child nested under
        ' the wrong product would show up as an extra or missing item.
        Dim price = AddPeerGroupPrice(ds, first, 3.49D)
        price.SubCatLevelIn = True
        price.StandardDeviation = 0.25D
        price.SentDtTm = Effective.AddDays(2)
        Dim otherPrice = AddPeerGroupPrice(ds, second, 2.99D)
        ' The typed overload takes the parent product row, then the rate, EffectiveDt and EndDt,
        ' as asserted for r below.
        Dim rate = ds.UPCRebateRateRO.AddUPCRebateRateRORow(Guid.NewGuid(), second, 0.4D, Effective, Ending)

        Dim entity = New DetailProductReadOnlyConvertor().LoadDatasetIntoCollection(ds)

        Assert.Equal(2, entity.DetailProductReadOnlyList.Count)
        Dim a = entity.DetailProductReadOnlyList(0)
        Assert.Equal(first.ID, a.ID)
        Assert.Equal(first.PCon_ID, a.PCon_ID)
        Assert.Equal("Milk 1 gal", a.Description)
        Assert.Equal("00012345678905", a.UPC)
        Assert.Equal("12345678905", a.StoredUPC)
        Assert.Equal("UPC", a.TypeCd)
        Assert.Equal("GAL", a.UnitofMeasureCd)
        Assert.Equal(128D, a.PackageSize)
        Assert.Equal(1D, a.BenefitQty)
        Assert.Equal("gallon", a.BenefitDescription)
        Assert.Equal(2D, a.Quantity)
        Assert.Equal(True, a.ExcludeIn)
        ' Man_ID is nullable on the entity, so its Value is compared with the row's Guid.
        Assert.Equal(first.Man_ID, a.Man_ID.Value)
        Assert.Equal("L", a.ContainerSizeCd)
        Assert.Equal(Effective, a.EffectiveDt)
        Assert.Equal(Ending, a.EndDt)
        Assert.Equal(Effective.AddDays(1), a.SentDtTm)
        Assert.Equal(first.ModifyDt, a.ModifyDt)
        Dim p = Assert.Single(a.DetailProductPeerGroupReadOnlyList)
        Assert.Equal(price.ID, p.ID)
        Assert.Equal(first.ID, p.DP_ID)
        Assert.Equal(price.PG_ID, p.PG_ID)
        Assert.Equal(True, p.SubCatLevelIn)
        Assert.Equal(3.49D, p.PriceAmt)
        Assert.Equal(0.25D, p.StandardDeviation)
        Assert.Equal(1.5D, p.Factor)
        Assert.Equal(Effective.AddDays(2), p.SentDtTm)
        Assert.Empty(a.UPCRebateRateROList)
        Dim b = entity.DetailProductReadOnlyList(1)
        Assert.Equal(otherPrice.ID, Assert.Single(b.DetailProductPeerGroupReadOnlyList).ID)
        Dim r = Assert.Single(b.UPCRebateRateROList)
        Assert.Equal(rate.ID, r.ID)
        Assert.Equal(second.ID, r.DP_ID)
        Assert.Equal(0.4D, r.RebateRt)
        Assert.Equal(Effective, r.EffectiveDt)
        Assert.Equal(Ending, r.EndDt)
    End Sub

    ''' <summary>
    ''' Shows three ways a null column reads: Nothing for nullable values and the UPC and
    ''' description text, String.Empty for the code columns, and Guid.Empty inside Man_ID.
    ''' </summary>
    <Fact>
    Public Sub DetailProductReadGivesNullColumnsAsNothingEmptyStringOrGuidEmpty()
        Dim ds As New DetailProductReadOnlyDataset()
        Dim product = AddProduct(ds)
        AddPeerGroupPrice(ds, product, 1D)
        ' Only ID and DP_ID are set, so the rate and both of its dates stay null.
        Dim rate = ds.UPCRebateRateRO.NewUPCRebateRateRORow()
        rate.ID = Guid.NewGuid()
        rate.DP_ID = product.ID
        ds.UPCRebateRateRO.AddUPCRebateRateRORow(rate)

        Dim a = Assert.Single(New DetailProductReadOnlyConvertor().LoadDatasetIntoCollection(ds).DetailProductReadOnlyList)

        Assert.Null(a.UPC)
        Assert.Null(a.StoredUPC)
        Assert.Null(a.BenefitDescription)
        Assert.Equal(String.Empty, a.TypeCd)
        Assert.Equal(String.Empty, a.UnitofMeasureCd)
        Assert.Equal(String.Empty, a.ContainerSizeCd)
        Assert.Null(a.PackageSize)
        Assert.Null(a.BenefitQty)
        Assert.Null(a.Quantity)
        Assert.Null(a.ExcludeIn)
        Assert.Null(a.SentDtTm)
        ' A null Man_ID does not come back as Nothing; it holds Guid.Empty.
        Assert.Equal(Guid.Empty, a.Man_ID.Value)
        Dim p = Assert.Single(a.DetailProductPeerGroupReadOnlyList)
        Assert.Null(p.SubCatLevelIn)
        Assert.Null(p.StandardDeviation)
        Assert.Null(p.SentDtTm)
        Dim r = Assert.Single(a.UPCRebateRateROList)
        Assert.Null(r.RebateRt)
        Assert.Null(r.EffectiveDt)
        Assert.Null(r.EndDt)
    End Sub

End Class
