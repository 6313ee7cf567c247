Imports System.IO
Imports System.Runtime.Serialization

Public Class ServiceBoundaryTests

    ''' <summary>
    ''' Writes the value with a DataContractSerializer for the declared type into memory and reads
    ''' it back, so each test sees only what the data contract carries.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(value As T) As T
        Dim serializer As New DataContractSerializer(GetType(T))
        Using stream As New MemoryStream()
            serializer.WriteObject(stream, value)
            ' Rewinds after writing; reading from the end of the stream would find no XML and
            ' fail.
            stream.Position = 0
            Return CType(serializer.ReadObject(stream), T)
        End Using
    End Function

    ''' <summary>
    ''' One entity covering plain values, a message list, nested lists, a deleted list and the isNew
    ''' and isChanged flags.
    ''' </summary>
    <Fact>
    Public Sub FoodDatasetEntityKeepsValuesNestedListsAndFlags()
        Dim entity As New FoodDatasetEntity With {.SessionID = Guid.NewGuid(), .Disconnected = True}
        entity.ServiceMessages.Add("saved")
        ' MedicalFoodIn is Nothing to show a null survives, beside a stored False in
        ' ExemptInfantFormulaIn.
        Dim category As New FoodCategory With {.ID = Guid.NewGuid(), .Name = "Milk", .CategoryNr = 2, .MedicalFoodIn = Nothing,
            .ExemptInfantFormulaIn = False, .EffectiveDt = New DateTimeOffset(2021, 3, 1, 0, 0, 0, TimeSpan.FromHours(-5)), .isChanged = True}
        category.ProductList.Add(New Product With {.ID = Guid.NewGuid(), .Name = "Whole milk", .SubCategoryNr = 3, .MultiplierIssuanceNr = 0.5D, .isNew = True})
        ' Entries in the deleted list carry only an ID, which is all the check below compares.
        category.ProductDeletedList.Add(New Product With {.ID = Guid.NewGuid()})
        entity.FoodCategoryList.Add(category)
        ' Numbers set here are expected back as fixed-width text: RecordSeqID 42 as 000042,
        ' CtgNumber 2 as 02, PackageSize 128 as 00128, PurchaseInd True as 1.
        Dim record As New UPCDetailHostFileRecord With {.RecordID = "D4", .RecordSeqID = 42, .UPCNumber = "00012345678905",
            .CtgNumber = 2, .PackageSize = 128D, .PurchaseInd = True, .CtgBroadBandIn = "Y"c, .isNew = True}
        record.UPCPricingHostFileRecordList.Add(New UPCPricingHostFileRecord With {.RecordID = "DP", .PGNumber = 3, .PGNTEPrice = 349D})
        entity.UPCDetailHostFileRecordList.Add(record)

        Dim back = RoundTrip(entity)

        Assert.Equal(entity.SessionID, back.SessionID)
        Assert.True(back.Disconnected)
        Assert.Equal("saved", Assert.Single(back.ServiceMessages))
        Dim c = Assert.Single(back.FoodCategoryList)
        Assert.Equal(category.ID, c.ID)
        Assert.Equal("Milk", c.Name)
        Assert.Equal(CByte(2), c.CategoryNr)
        Assert.Null(c.MedicalFoodIn)
        Assert.Equal(False, c.ExemptInfantFormulaIn)
        Assert.Equal(category.EffectiveDt, c.EffectiveDt)
        ' Equality on DateTimeOffset ignores the offset, so the -5 hours is asserted separately.
        Assert.Equal(TimeSpan.FromHours(-5), c.EffectiveDt.Offset)
        Assert.True(c.isChanged)
        ' Only the flag that was set comes back True.
        Assert.False(c.isNew)
        Dim p = Assert.Single(c.ProductList)
        Assert.Equal("Whole milk", p.Name)
        Assert.Equal(CShort(3), p.SubCategoryNr)
        Assert.Equal(0.5D, p.MultiplierIssuanceNr)
        Assert.True(p.isNew)
        Assert.False(p.isChanged)
        Assert.Equal(category.ProductDeletedList(0).ID, Assert.Single(c.ProductDeletedList).ID)
        Dim r = Assert.Single(back.UPCDetailHostFileRecordList)
        Assert.True(r.isNew)
        Assert.Equal("000042", r.RecordSeqIDString)
        Assert.Equal("00012345678905", r.UPCNumber)
        Assert.Equal("02", r.CtgNumberString)
        Assert.Equal("00128", r.PackageSizeString)
        Assert.Equal("1", r.PurchaseIndString)
        Assert.Equal("Y"c, r.CtgBroadBandIn)
        Dim pricing = Assert.Single(r.UPCPricingHostFileRecordList)
        ' PGNumber 3 reads as 03 and PGNTEPrice 349 as 0000349.
        Assert.Equal("03", pricing.PGNumberString)
        Assert.Equal("0000349", pricing.PGNTEPriceString)
    End Sub

    <Fact>
    Public Sub FileTraceKeepsOffsetsAndMissingTimes()
        ' SentDtTime has a +2 hour offset, LateAlertDtTime is Nothing and ProcessRtnAlertDtTime is
        ' never set.
        Dim trace As New FileTrace With {.ID = Guid.NewGuid(), .BatchCd = "B1", .FileNm = "upc.dat",
            .SentDtTime = New DateTimeOffset(2022, 5, 6, 7, 8, 9, TimeSpan.FromHours(2)),
            .ProcessDtTime = New DateTimeOffset(2022, 5, 6, 9, 0, 0, TimeSpan.Zero), .LateAlertDtTime = Nothing,
            .ProcessRtnCd = "00", .isChanged = True}

        Dim back = RoundTrip(trace)

        Assert.Equal(trace.ID, back.ID)
        Assert.Equal("upc.dat", back.FileNm)
        ' Checked apart from the equality below, which would also pass for the same instant under
        ' another offset.
        Assert.Equal(TimeSpan.FromHours(2), back.SentDtTime.Offset)
        Assert.Equal(trace.SentDtTime, back.SentDtTime)
        Assert.Equal(trace.ProcessDtTime, back.ProcessDtTime)
        Assert.Null(back.LateAlertDtTime)
        Assert.Null(back.ProcessRtnAlertDtTime)
        Assert.Equal("00", back.ProcessRtnCd)
        Assert.True(back.isChanged)
    End Sub

    ''' <summary>
    ''' Round-trips each remaining entity with at least one nested or deleted list and one flag or
    ''' nullable value.
    ''' </summary>
    <Fact>
    Public Sub EveryOtherEntityKeepsItsListsAndFlags()
        ' One ID is reused for every object; the checks only need a value to compare.
        Dim id = Guid.NewGuid()

        Dim rules As New FoodRulesDatasetEntity()
        Dim rule As New FoodRule With {.ID = id, .isNew = True}
        rule.FoodRuleProdList.Add(New FoodRuleProd With {.ID = id, .isChanged = True})
        rules.FoodRuleList.Add(rule)
        rules.ProductCategoryDeletedList.Add(New ProductCategory With {.ID = id})
        Dim rulesBack = RoundTrip(rules)
        Assert.True(Assert.Single(rulesBack.FoodRuleList).isNew)
        Assert.True(Assert.Single(rulesBack.FoodRuleList(0).FoodRuleProdList).isChanged)
        Assert.Equal(id, Assert.Single(rulesBack.ProductCategoryDeletedList).ID)

        Dim readOnlyRules As New FoodRulesReadOnlyDatasetEntity()
        ' FullChecksNr is Nothing to show a null survives on this entity too.
        Dim model As New MRxReadOnly With {.ID = id, .FullChecksNr = Nothing}
        model.MRxPPReadOnlyList.Add(New MRxPPReadOnly With {.ID = id, .DefaultModelIn = True})
        readOnlyRules.MRxReadOnlyList.Add(model)
        readOnlyRules.InvalidDetailProductReadOnlyList.Add(New InvalidDetailProductReadOnly With {.ID = id, .UPCPLUNumber = "4011"})
        Dim readOnlyBack = RoundTrip(readOnlyRules)
        Assert.Null(Assert.Single(readOnlyBack.MRxReadOnlyList).FullChecksNr)
        Assert.True(Assert.Single(readOnlyBack.MRxReadOnlyList(0).MRxPPReadOnlyList).DefaultModelIn)
        Assert.Equal("4011", Assert.Single(readOnlyBack.InvalidDetailProductReadOnlyList).UPCPLUNumber)

        Dim manufacturers As New ManufacturerDatasetEntity()
        manufacturers.UPCRebateRateDeletedList.Add(New UPCRebateRate With {.ID = id, .isChanged = True})
        Assert.True(Assert.Single(RoundTrip(manufacturers).UPCRebateRateDeletedList).isChanged)

        Dim models As New ModelDatsetEntity()
        Dim rx As New ModelRx With {.ID = id, .Name = "Infant"}
        rx.ModRXPartProfileDeletedList.Add(New ModRXPartProfile With {.ID = id, .isNew = True})
        models.ModelRxList.Add(rx)
        Assert.True(Assert.Single(Assert.Single(RoundTrip(models).ModelRxList).ModRXPartProfileDeletedList).isNew)

        Dim profiles As New ParticipantProfilesDatasetEntity()
        ' A stored False, which must not come back as Nothing.
        profiles.ParticipantProfileDeletedList.Add(New ParticipantProfile With {.ID = id, .HasChangeFoodRule = False})
        Assert.Equal(False, Assert.Single(RoundTrip(profiles).ParticipantProfileDeletedList).HasChangeFoodRule)

        Dim fallbacks As New ProfileFallbackReadOnlyDatasetEntity()
        fallbacks.ProfileFallbackReadOnlyList.Add(New ProfileFallbackReadOnly With {.ID = id, .Fallback = 4})
        Assert.Equal(CByte(4), Assert.Single(RoundTrip(fallbacks).ProfileFallbackReadOnlyList).Fallback)

        ' CallID sits on the entity itself and is checked beside the nested rebate rate.
        Dim details As New DetailProductReadOnlyDatasetEntity With {.CallID = id}
        Dim detail As New DetailProductReadOnly With {.ID = id}
        detail.UPCRebateRateROList.Add(New UPCRebateRateRO With {.ID = id, .RebateRt = 0.4D})
        details.DetailProductReadOnlyList.Add(detail)
        Dim detailsBack = RoundTrip(details)
        Assert.Equal(id, detailsBack.CallID)
        Assert.Equal(0.4D, Assert.Single(Assert.Single(detailsBack.DetailProductReadOnlyList).UPCRebateRateROList).RebateRt)
    End Sub

End Class
