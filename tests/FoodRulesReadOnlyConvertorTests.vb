''' <summary>
''' Exercises FoodRulesReadOnlyConvertor on the dataset BuildDataset makes. Reading fills one list
''' per root table and hangs each child row under its parent by the matching key column. Orphan rows
''' appear nowhere, and childless parents get empty lists. Null columns read back as Nothing for
''' numbers, flags, dates and the text columns checked, as String.Empty for code columns, and as
''' Guid.Empty for Man_ID and OPCon_ID. Saving changes no row and only keeps the entity, which
''' Entity then returns.
''' </summary>
Public Class FoodRulesReadOnlyConvertorTests

    ' Two rows in each root table with children (the first with children, the second with none),
    ' one row in each other root table, and one orphan child; every nullable column left null.
    Private Shared Function BuildDataset() As FoodRulesReadOnlyDataset
        Dim ds As New FoodRulesReadOnlyDataset()
        Dim m1 = Add(ds.MRxReadOnly)
        Add(ds.MRxReadOnly)
        ' This child belongs to m1; the next one points at no MRx row, so it lands in no list.
        Add(ds.MRxPPReadOnly, "MRx_ID", m1("ID"))
        Add(ds.MRxPPReadOnly, "MRx_ID", Guid.NewGuid())

        Dim p1 = Add(ds.PProfileReadOnly)
        Dim p2 = Add(ds.PProfileReadOnly)
        ' rule1 and model1 tie the second-level rows to the first-level ones. FoodInFoodRule and
        ' FoodInModel match on FoodRuleID and ModelRxID, so p2's links, given fresh Guids, get no
        ' children.
        Dim rule1 As Guid = Guid.NewGuid(), model1 As Guid = Guid.NewGuid()
        Add(ds.FoodRuleForProfile, "ProfileID", p1("ID"), "FoodRuleID", rule1)
        Add(ds.FoodRuleForProfile, "ProfileID", p2("ID"), "FoodRuleID", Guid.NewGuid())
        Add(ds.FoodInFoodRule, "FoodRuleID", rule1)
        Add(ds.ModelForProfile, "ProfileID", p1("ID"), "ModelRxID", model1)
        Add(ds.ModelForProfile, "ProfileID", p2("ID"), "ModelRxID", Guid.NewGuid())
        Add(ds.FoodInModel, "ModelRxID", model1)
        Add(ds.FoodChange, "PPro_ID", p1("ID"))

        Dim prod1 = Add(ds.ProductReadOnly)
        Add(ds.ProductReadOnly)
        Add(ds.FRProdReadOnly, "Prod_ID", prod1("ID"))
        Dim pc1 = Add(ds.ProdContainerReadOnly, "Prod_ID", prod1("ID"))
        Add(ds.MPContainerReadOnly, "PCon_ID", pc1("ID"))
        Add(ds.FIRebateRateRO, "PCon_ID", pc1("ID"))
        ' There are two detail products under pc1, and only dp1 gets rebate and peer group rows.
        Dim dp1 = Add(ds.DetailProductReadOnly, "PCon_ID", pc1("ID"))
        Add(ds.DetailProductReadOnly, "PCon_ID", pc1("ID"))
        Add(ds.UPCRebateRateRO, "DP_ID", dp1("ID"))
        Add(ds.DetailProductPeerGroupReadOnly, "DP_ID", dp1("ID"))

        Dim fr1 = Add(ds.FoodRuleReadOnly)
        Add(ds.FoodRuleReadOnly)
        Add(ds.FRPPReadOnly, "FDR_ID", fr1("ID"))

        Add(ds.FoodCategoryReadOnly)
        Add(ds.WICFormulaLevelReadOnly)
        Add(ds.InvalidDetailProductReadOnly, "UPCPLUNumber", "012345")
        ' AcceptChanges leaves no pending changes, so HasChanges after a save reflects only the
        ' save.
        ds.AcceptChanges()
        Return ds
    End Function

    <Fact>
    Public Sub LoadDatasetIntoCollectionFillsRootListsWithChildrenUnderTheirParents()
        Dim ds = BuildDataset()
        Dim man As Guid = Guid.NewGuid()
        Dim sent As New DateTimeOffset(2024, 5, 1, 8, 0, 0, TimeSpan.FromHours(-5))
        ' A FullChecksNr of 0 shows that a zero value reads as 0, not as Nothing.
        ds.MRxReadOnly(0).FullChecksNr = 0
        ds.ProductReadOnly(0).Man_ID = man
        ds.DetailProductReadOnly(0).UPC = "012345678905"
        ds.DetailProductReadOnly(0).SentDtTm = sent
        Dim conv As New FoodRulesReadOnlyConvertor()
        ' The first read's result is discarded. The counts of 2 below show the second read did not
        ' add to lists left from the first.
        conv.LoadDatasetIntoCollection(ds)
        Dim e = conv.LoadDatasetIntoCollection(ds)

        ' Entity is the result of the latest read.
        Assert.Same(e, conv.Entity)
        Assert.Equal(2, e.MRxReadOnlyList.Count)
        Assert.Equal(ds.MRxPPReadOnly(0).ID, Assert.Single(e.MRxReadOnlyList(0).MRxPPReadOnlyList).ID)
        Assert.Empty(e.MRxReadOnlyList(1).MRxPPReadOnlyList)
        Assert.Equal(CType(0, Byte?), e.MRxReadOnlyList(0).FullChecksNr)

        Assert.Equal(2, e.PProfileReadOnlyList.Count)
        Dim p1 = e.PProfileReadOnlyList(0), p2 = e.PProfileReadOnlyList(1)
        Assert.Equal(ds.FoodInFoodRule(0).ContainerID, Assert.Single(Assert.Single(p1.FoodRuleForProfileList).FoodInFoodRuleList).ContainerID)
        Assert.Empty(Assert.Single(p2.FoodRuleForProfileList).FoodInFoodRuleList)
        Assert.Equal(ds.FoodInModel(0).ModelRxID, Assert.Single(Assert.Single(p1.ModelForProfileList).FoodInModelList).ModelRxID)
        Assert.Empty(Assert.Single(p2.ModelForProfileList).FoodInModelList)
        Assert.Equal(p1.ID, Assert.Single(p1.FoodChangeList).PPro_ID)
        Assert.Empty(p2.FoodChangeList)

        Assert.Equal(2, e.ProductReadOnlyList.Count)
        Dim prod1 = e.ProductReadOnlyList(0)
        Assert.Equal(man, prod1.Man_ID)
        Assert.Equal(ds.FRProdReadOnly(0).ID, Assert.Single(prod1.FRProdReadOnlyList).ID)
        Assert.Empty(e.ProductReadOnlyList(1).ProdContainerReadOnlyList)
        Assert.Empty(e.ProductReadOnlyList(1).FRProdReadOnlyList)
        Dim pc = Assert.Single(prod1.ProdContainerReadOnlyList)
        Assert.Equal(ds.MPContainerReadOnly(0).ID, Assert.Single(pc.MPContainerReadOnlyList).ID)
        Assert.Equal(ds.FIRebateRateRO(0).ID, Assert.Single(pc.FIRebateRateROList).ID)
        Assert.Equal(2, pc.DetailProductReadOnlyList.Count)
        Dim dp1 = pc.DetailProductReadOnlyList(0), dp2 = pc.DetailProductReadOnlyList(1)
        Assert.Equal("012345678905", dp1.UPC)
        Assert.Equal(sent, dp1.SentDtTm.Value)
        ' The offset is compared on its own, because DateTimeOffset equality compares only the
        ' instant.
        Assert.Equal(sent.Offset, dp1.SentDtTm.Value.Offset)
        Assert.Equal(ds.UPCRebateRateRO(0).ID, Assert.Single(dp1.UPCRebateRateROList).ID)
        Assert.Equal(ds.DetailProductPeerGroupReadOnly(0).ID, Assert.Single(dp1.DetailProductPeerGroupReadOnlyList).ID)
        Assert.Empty(dp2.UPCRebateRateROList)
        Assert.Empty(dp2.DetailProductPeerGroupReadOnlyList)

        Assert.Equal(2, e.FoodRuleReadOnlyList.Count)
        Assert.Equal(ds.FRPPReadOnly(0).ID, Assert.Single(e.FoodRuleReadOnlyList(0).FRPPReadOnlyList).ID)
        Assert.Empty(e.FoodRuleReadOnlyList(1).FRPPReadOnlyList)
        Assert.Equal(ds.FoodCategoryReadOnly(0).ID, Assert.Single(e.FoodCategoryReadOnlyList).ID)
        Assert.Equal(ds.WICFormulaLevelReadOnly(0).ID, Assert.Single(e.WICFormulaLevelReadOnlyList).ID)
        Assert.Equal("012345", Assert.Single(e.InvalidDetailProductReadOnlyList).UPCPLUNumber)
    End Sub

    <Fact>
    Public Sub LoadCollectionIntoDatasetOnlyKeepsTheEntity()
        Dim ds = BuildDataset()
        Dim e As New FoodRulesReadOnlyDatasetEntity()
        e.MRxReadOnlyList.Add(New MRxReadOnly() With {.ID = Guid.NewGuid(), .Name = "new", .isNew = True})
        e.MRxReadOnlyDeletedList.Add(New MRxReadOnly() With {.ID = ds.MRxReadOnly(0).ID})
        Dim conv As New FoodRulesReadOnlyConvertor()
        conv.LoadCollectionIntoDataset(ds, e)
        Assert.Same(e, conv.Entity)
        Assert.False(ds.HasChanges())
        Assert.Equal(2, ds.MRxReadOnly.Count)
    End Sub

    <Fact>
    Public Sub NullNumbersFlagsDatesAndTextsReadAsNothing()
        Dim e = New FoodRulesReadOnlyConvertor().LoadDatasetIntoCollection(BuildDataset())
        Dim m = e.MRxReadOnlyList(0)
        ' All six check counts of the first MRx row are null in the dataset and read as Nothing.
        Assert.False(m.FullChecksNr.HasValue OrElse m.Partial2ChecksNr.HasValue OrElse m.Partial1ChecksNr.HasValue OrElse
                     m.FullFormulaChecksNr.HasValue OrElse m.Partial2FormulaChecksNr.HasValue OrElse m.Partial1FormulaChecksNr.HasValue)
        Dim p = e.PProfileReadOnlyList(0)
        Assert.False(p.MinAgeMoNr.HasValue OrElse p.MaxAgeMoNr.HasValue)
        Assert.False(p.FoodRuleForProfileList(0).FoodInFoodRuleList(0).UnitsPerContainer.HasValue)
        Dim mf = p.ModelForProfileList(0)
        Assert.False(mf.FullChecksNr.HasValue OrElse mf.Partial2ChecksNr.HasValue OrElse mf.Partial1ChecksNr.HasValue OrElse
                     mf.FullFormulaChecksNr.HasValue OrElse mf.Partial2FormulaChecksNr.HasValue OrElse mf.Partial1FormulaChecksNr.HasValue)
        Dim fm = mf.FoodInModelList(0)
        Assert.False(fm.ExemptInfantFormulaIn.HasValue OrElse fm.MedicalFoodIn.HasValue OrElse fm.CashValueVoucherIn.HasValue OrElse
                     fm.StartFINr.HasValue OrElse fm.MultiplierIssuanceNr.HasValue)
        Dim prod = e.ProductReadOnlyList(0)
        Assert.False(prod.MultiplierIssuanceNr.HasValue OrElse prod.BundlePreferenceNr.HasValue)
        Dim pc = prod.ProdContainerReadOnlyList(0)
        Assert.False(pc.PreparedSizeNr.HasValue OrElse pc.OPCon_OptEquivalentRt.HasValue OrElse pc.MaxOverridePriceAmt.HasValue OrElse
                     pc.MinOverridePriceAmt.HasValue OrElse pc.MPContainerReadOnlyList(0).StartFINr.HasValue)
        Dim fi = pc.FIRebateRateROList(0)
        Assert.False(fi.RebateRt.HasValue OrElse fi.EffectiveDt.HasValue OrElse fi.EndDt.HasValue)
        ' RebateInvoiceDc is a text column, so its null reads as Nothing rather than as an empty
        ' string.
        Assert.Null(fi.RebateInvoiceDc)
        Dim dp = pc.DetailProductReadOnlyList(0)
        Assert.False(dp.PackageSize.HasValue OrElse dp.BenefitQty.HasValue OrElse dp.Quantity.HasValue OrElse
                     dp.ExcludeIn.HasValue OrElse dp.SentDtTm.HasValue)
        Assert.Null(dp.UPC)
        Assert.Null(dp.BenefitDescription)
        Assert.Null(dp.StoredUPC)
        Dim upc = dp.UPCRebateRateROList(0)
        Assert.False(upc.RebateRt.HasValue OrElse upc.EffectiveDt.HasValue OrElse upc.EndDt.HasValue)
        Dim pg = dp.DetailProductPeerGroupReadOnlyList(0)
        Assert.False(pg.SubCatLevelIn.HasValue OrElse pg.StandardDeviation.HasValue OrElse pg.SentDtTm.HasValue)
        Dim fc = e.FoodCategoryReadOnlyList(0)
        Assert.False(fc.ExemptInfantFormulaIn.HasValue OrElse fc.MedicalFoodIn.HasValue OrElse fc.CashValueVoucherIn.HasValue)
    End Sub

    <Fact>
    Public Sub NullCodeColumnsReadAsEmptyStrings()
        Dim e = New FoodRulesReadOnlyConvertor().LoadDatasetIntoCollection(BuildDataset())
        Assert.Equal(String.Empty, e.PProfileReadOnlyList(0).BFLevelCd)
        Dim fm = e.PProfileReadOnlyList(0).ModelForProfileList(0).FoodInModelList(0)
        Assert.Equal({"", "", ""}, {fm.OddEvenCd, fm.FormulaTypeCd, fm.ContainerSizeCd})
        Dim prod = e.ProductReadOnlyList(0)
        Dim pc = prod.ProdContainerReadOnlyList(0)
        Dim dp = pc.DetailProductReadOnlyList(0)
        ' The code columns on each level of the product tree read as empty strings.
        Assert.Equal({"", "", "", "", "", ""}, {prod.FormulaTypeCd, pc.ContainerSizeCd, pc.MPContainerReadOnlyList(0).OddEvenCd,
                                                dp.UnitofMeasureCd, dp.ContainerSizeCd, dp.TypeCd})
        Assert.Equal(String.Empty, e.WICFormulaLevelReadOnlyList(0).WICFormulaLevelCd)
    End Sub

    <Fact>
    Public Sub NullManAndOptionalContainerIdsReadAsGuidEmpty()
        Dim e = New FoodRulesReadOnlyConvertor().LoadDatasetIntoCollection(BuildDataset())
        Dim prod = e.ProductReadOnlyList(0)
        Dim pc = prod.ProdContainerReadOnlyList(0)
        ' These come back as a Nullable holding Guid.Empty, not as Nothing, unlike the other
        ' nullable columns.
        Assert.Equal(New Guid?(Guid.Empty), prod.Man_ID)
        Assert.Equal(New Guid?(Guid.Empty), pc.OPCon_ID)
        Assert.Equal(New Guid?(Guid.Empty), pc.DetailProductReadOnlyList(0).Man_ID)
    End Sub
End Class
