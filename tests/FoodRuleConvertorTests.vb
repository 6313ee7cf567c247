''' <summary>
''' Exercises FoodRuleConvertor over a FoodRulesDataset in both directions. The read tests fill
''' typed and untyped rows through the helpers below, then check three things: rules gather their
''' product and profile links by FDR_ID, and participant profiles and product categories land in
''' their own lists. The save tests build entities with isNew and isChanged set per item, run
''' LoadCollectionIntoDataset, and read back RowState and the stamps. New items add a row or
''' overwrite the row that has their ID, changed items update only rows that exist, and deleted
''' lists are applied after the main lists. Two tests also check that Entity holds the entity last
''' read or written.
''' </summary>
Public Class FoodRuleConvertorTests

    ''' <summary>
    ''' Old has Kind Utc, so it compares equal to stamps that an update keeps.
    ''' </summary>
    Private Shared ReadOnly Old As New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc)
    ''' <summary>
    ''' The -5 hour offset lets the read test check that the offset survives, not just the instant.
    ''' </summary>
    Private Shared ReadOnly Eff As New DateTimeOffset(2021, 1, 1, 0, 0, 0, TimeSpan.FromHours(-5))
    Private Shared ReadOnly Staff As Guid = Guid.NewGuid()

    Private Shared Function Rule(ds As FoodRulesDataset, id As Guid, name As String) As FoodRulesDataset.FoodRuleRow
        Return ds.FoodRule.AddFoodRuleRow(id, name, 3D, 2D, 1D, Staff, Old, Staff, Old, Eff, Eff.AddYears(1))
    End Function

    ''' <summary>
    ''' Untyped Rows.Add by position: ID, FDR_ID, a fresh product ID, NutritionalEqNr 1, then the
    ''' staff IDs and stamps.
    ''' </summary>
    Private Shared Function Prod(ds As FoodRulesDataset, id As Guid, fdr As Guid) As DataRow
        Return ds.FoodRuleProd.Rows.Add(id, fdr, Guid.NewGuid(), 1D, Staff, Old, Staff, Old)
    End Function

    ''' <summary>
    ''' Link rows start with Status "A", so a saved "I" shows the entity's value was written.
    ''' </summary>
    Private Shared Function Link(ds As FoodRulesDataset, id As Guid, fdr As Guid) As DataRow
        Return ds.FoodRulePartProfile.Rows.Add(id, fdr, Guid.NewGuid(), "A", Staff, Old)
    End Function

    Private Shared Function Profile(ds As FoodRulesDataset, id As Guid) As FoodRulesDataset.ParticipantProfileRow
        Return ds.ParticipantProfile.AddParticipantProfileRow(id, "PW", True, False, 6, 12, True, "A", Staff, Old, Staff, Old, "B", True)
    End Function

    Private Shared Function NewRule(id As Guid, isNew As Boolean, isChanged As Boolean) As FoodRule
        Return New FoodRule With {.ID = id, .Name = "R", .isNew = isNew, .isChanged = isChanged,
            .InsertStfpID = Staff, .InsertDt = Old, .ModifyStfpID = Staff, .ModifyDt = Old, .EffectiveDt = Eff, .EndDt = Eff}
    End Function

    Private Shared Function NewProd(id As Guid, fdr As Guid, isNew As Boolean, isChanged As Boolean) As FoodRuleProd
        Return New FoodRuleProd With {.ID = id, .FDR_ID = fdr, .Prod_ID = Guid.NewGuid(), .NutritionalEqNr = 5D,
            .isNew = isNew, .isChanged = isChanged, .InsertDt = Old, .ModifyDt = Old}
    End Function

    Private Shared Function NewLink(id As Guid, fdr As Guid, isNew As Boolean, isChanged As Boolean) As FoodRulePartProfile
        Return New FoodRulePartProfile With {.ID = id, .FDR_ID = fdr, .PPro_ID = Guid.NewGuid(), .Status = "I",
            .isNew = isNew, .isChanged = isChanged, .InsertDt = Old}
    End Function

    ''' <summary>
    ''' "IN" and MaxAgeMoNr 4 differ from the dataset profile's "PW" and 12, which makes an
    ''' overwrite visible.
    ''' </summary>
    Private Shared Function NewProfile(id As Guid, isNew As Boolean, isChanged As Boolean) As ParticipantProfile
        Return New ParticipantProfile With {.ID = id, .ParticipantTypeCd = "IN", .Status = "A", .MinAgeMoNr = 1,
            .MaxAgeMoNr = 4, .BFLevelCd = "F", .isNew = isNew, .isChanged = isChanged, .InsertDt = Old, .ModifyDt = Old}
    End Function

    ''' <summary>
    ''' Each rule gets only the product rows whose FDR_ID matches it: a gets two and b gets one,
    ''' while the fourth row is dropped.
    ''' </summary>
    <Fact>
    Public Sub ReadBuildsRulesWithTheirLinksProfilesAndCategories()
        Dim ds As New FoodRulesDataset
        Dim a = Guid.NewGuid(), b = Guid.NewGuid(), pp = Guid.NewGuid()
        Rule(ds, a, "Milk")
        Rule(ds, b, "Cereal")
        Prod(ds, Guid.NewGuid(), a)
        Prod(ds, Guid.NewGuid(), a)
        Link(ds, Guid.NewGuid(), a)
        Prod(ds, Guid.NewGuid(), b)
        Prod(ds, Guid.NewGuid(), Guid.NewGuid()) ' its rule is not in the table
        Profile(ds, pp)
        ds.ProductCategory.AddProductCategoryRow(Guid.NewGuid(), Guid.NewGuid(), "Whole", 7S, 2)
        ds.AcceptChanges()

        Dim conv As New FoodRuleConvertor
        Dim e = conv.LoadDatasetIntoCollection(ds)

        ' Entity refers to the same object that the read returned.
        Assert.Same(e, conv.Entity)
        Assert.Equal(2, e.FoodRuleList.Count)
        Dim ra = e.FoodRuleList.Single(Function(r) r.ID = a)
        Assert.Equal("Milk", ra.Name)
        Assert.Equal({3D, 2D, 1D}, {ra.MaxConstraintNr, ra.Partial2ConstraintNr, ra.Partial1ConstraintNr})
        Assert.Equal(Old, ra.InsertDt)
        Assert.Equal(Eff, ra.EffectiveDt)
        ' DateTimeOffset equality compares only the instant, so the offset is checked on its own.
        Assert.Equal(Eff.Offset, ra.EndDt.Offset)
        Assert.Equal(2, ra.FoodRuleProdList.Count)
        Assert.All(ra.FoodRuleProdList, Sub(p) Assert.Equal(a, p.FDR_ID))
        Assert.Equal("A", ra.FoodRulePartProfileList.Single().Status)
        Dim rb = e.FoodRuleList.Single(Function(r) r.ID = b)
        Assert.Equal(b, rb.FoodRuleProdList.Single().FDR_ID)
        Assert.Empty(rb.FoodRulePartProfileList)
        Dim p1 = e.ParticipantProfileList.Single()
        Assert.Equal(pp, p1.ID)
        ' Ages read as Byte?, so the expected values are cast to that type to compare.
        Assert.Equal(CType(6, Byte?), p1.MinAgeMoNr)
        Assert.Equal(CType(12, Byte?), p1.MaxAgeMoNr)
        Assert.Equal("B", p1.BFLevelCd)
        Assert.True(p1.SpecialDietIn And p1.FoodPackageSwitchIn And p1.CombineAverageIn)
        Dim c = e.ProductCategoryList.Single()
        Assert.Equal("Whole", c.Name)
        Assert.Equal(7S, c.SubCategoryNr)
        Assert.Equal(CByte(2), c.CategoryNr)
    End Sub

    <Fact>
    Public Sub SaveWritesNewChangedAndDeletedRowsWithUtcStamps()
        Dim ds As New FoodRulesDataset
        Dim a = Guid.NewGuid(), d = Guid.NewGuid(), n = Guid.NewGuid(), pa = Guid.NewGuid(), la = Guid.NewGuid(), p1 = Guid.NewGuid()
        Dim ruleA = Rule(ds, a, "Milk")
        Dim ruleD = Rule(ds, d, "Gone")
        Dim prodA = Prod(ds, pa, a)
        Dim linkA = Link(ds, la, a)
        Dim prodD = Prod(ds, Guid.NewGuid(), d)
        Dim linkD = Link(ds, Guid.NewGuid(), d)
        Dim prof1 = Profile(ds, p1)
        ds.AcceptChanges()

        Dim e As New FoodRulesDatasetEntity
        ' ra is an existing rule marked changed, carrying a changed product, a new product, a new
        ' link and one deleted link.
        Dim ra = NewRule(a, False, True)
        ra.Name = "Milk 2"
        ra.FoodRuleProdList.Add(NewProd(pa, a, False, True))
        ra.FoodRuleProdList.Add(NewProd(Guid.NewGuid(), a, True, False))
        ra.FoodRulePartProfileList.Add(NewLink(Guid.NewGuid(), a, True, False))
        ra.FoodRulePartProfileDeletedList.Add(NewLink(la, a, False, False))
        ' rn is a new rule; its own new product and link are written under the row it adds.
        Dim rn = NewRule(n, True, False)
        rn.FoodRuleProdList.Add(NewProd(Guid.NewGuid(), n, True, False))
        rn.FoodRulePartProfileList.Add(NewLink(Guid.NewGuid(), n, True, False))
        e.FoodRuleList.AddRange({ra, rn})
        e.FoodRuleDeletedList.Add(NewRule(d, False, False))
        e.ParticipantProfileList.Add(NewProfile(p1, False, True))
        Dim p2 = NewProfile(Guid.NewGuid(), True, False)
        e.ParticipantProfileList.Add(p2)

        Dim before = DateTime.UtcNow
        Dim conv As New FoodRuleConvertor
        conv.LoadCollectionIntoDataset(ds, e)

        Assert.Same(e, conv.Entity)
        Assert.Equal(DataRowState.Modified, ruleA.RowState)
        Assert.Equal("Milk 2", ruleA.Name)
        ' On update InsertDt keeps Old while ModifyDt is restamped.
        Assert.Equal(Old, ruleA.InsertDt)
        AssertStamped(ruleA.ModifyDt, before)
        Dim rowN = ds.FoodRule.FindByID(n)
        Assert.Equal(DataRowState.Added, rowN.RowState)
        AssertStamped(rowN.InsertDt, before)
        AssertStamped(rowN.ModifyDt, before)
        ' EffectiveDt on a new row comes from the entity, not from a stamp.
        Assert.Equal(Eff, rowN.EffectiveDt)
        Assert.Equal(DataRowState.Added, rowN.GetFoodRuleProdRows.Single().RowState)
        Assert.Equal(DataRowState.Added, rowN.GetFoodRulePartProfileRows.Single().RowState)

        Assert.Equal(DataRowState.Modified, prodA.RowState)
        Assert.Equal(5D, ds.FoodRuleProd.FindByID(pa).NutritionalEqNr)
        Assert.Equal(Old, ds.FoodRuleProd.FindByID(pa).InsertDt)
        AssertStamped(ds.FoodRuleProd.FindByID(pa).ModifyDt, before)
        Dim newProdA = ruleA.GetFoodRuleProdRows.Single(Function(r) r.ID <> pa)
        Assert.Equal(DataRowState.Added, newProdA.RowState)
        AssertStamped(newProdA.InsertDt, before)
        ' The link named in the deleted list ends Deleted while the new link is Added beside it.
        Assert.Equal(DataRowState.Deleted, linkA.RowState)
        Dim newLinkA = ruleA.GetFoodRulePartProfileRows.Single()
        Assert.Equal(DataRowState.Added, newLinkA.RowState)
        Assert.Equal("I", newLinkA.Status)
        AssertStamped(newLinkA.InsertDt, before)

        Assert.Equal({DataRowState.Deleted, DataRowState.Deleted, DataRowState.Deleted},
                     {ruleD.RowState, prodD.RowState, linkD.RowState})

        Assert.Equal(DataRowState.Modified, prof1.RowState)
        Assert.Equal(Old, prof1.InsertDt)
        AssertStamped(prof1.ModifyDt, before)
        Dim prof2 = ds.ParticipantProfile.FindByID(p2.ID)
        Assert.Equal(DataRowState.Added, prof2.RowState)
        AssertStamped(prof2.InsertDt, before)
        Assert.Equal(CByte(4), prof2.MaxAgeMoNr)
    End Sub

    ''' <summary>
    ''' Null ages read as Nothing and a null BFLevelCd reads as String.Empty. On save, Nothing ages
    ''' and an empty BFLevelCd are written back as null.
    ''' </summary>
    <Fact>
    Public Sub ProfileNullAgesAndEmptyBFLevelReadAsNothingAndSaveAsNull()
        Dim ds As New FoodRulesDataset
        Dim p = Profile(ds, Guid.NewGuid())
        p.SetMinAgeMoNrNull()
        p.SetMaxAgeMoNrNull()
        p.SetBFLevelCdNull()
        ds.AcceptChanges()

        Dim e = New FoodRuleConvertor().LoadDatasetIntoCollection(ds)
        Dim obj = e.ParticipantProfileList.Single()
        Assert.False(obj.MinAgeMoNr.HasValue)
        Assert.False(obj.MaxAgeMoNr.HasValue)
        Assert.Equal(String.Empty, obj.BFLevelCd)

        ' Values written first, so the save has to clear them again.
        p.MinAgeMoNr = 1
        p.MaxAgeMoNr = 2
        p.BFLevelCd = "X"
        obj.isChanged = True
        Dim other = NewProfile(Guid.NewGuid(), True, False)
        ' A Nothing BFLevelCd on a new profile is stored as null too, the same as an empty one.
        other.BFLevelCd = Nothing
        e.ParticipantProfileList.Add(other)
        Call New FoodRuleConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.True(p.IsMinAgeMoNrNull And p.IsMaxAgeMoNrNull And p.IsBFLevelCdNull)
        Assert.True(ds.ParticipantProfile.FindByID(other.ID).IsBFLevelCdNull)
    End Sub

    ''' <summary>
    ''' Every item is flagged new but its ID already has a row. Each table keeps one row, that row
    ''' is Modified, and InsertDt is stamped again.
    ''' </summary>
    <Fact>
    Public Sub NewItemsWhoseIDHasARowUpdateThatRowAndStampInsertAgain()
        Dim ds As New FoodRulesDataset
        Dim a = Guid.NewGuid(), pa = Guid.NewGuid(), la = Guid.NewGuid(), pp = Guid.NewGuid()
        Dim ruleA = Rule(ds, a, "Milk")
        Prod(ds, pa, a)
        Link(ds, la, a)
        Profile(ds, pp)
        ds.AcceptChanges()

        Dim e As New FoodRulesDatasetEntity
        Dim ra = NewRule(a, True, True)
        ra.FoodRuleProdList.Add(NewProd(pa, a, True, False))
        ra.FoodRulePartProfileList.Add(NewLink(la, a, True, False))
        e.FoodRuleList.Add(ra)
        e.ParticipantProfileList.Add(NewProfile(pp, True, False))
        Dim before = DateTime.UtcNow
        Call New FoodRuleConvertor().LoadCollectionIntoDataset(ds, e)

        ' A count of 1 shows the rule was updated in place, not added a second time.
        Assert.Equal(1, ds.FoodRule.Rows.Count)
        Assert.Equal(DataRowState.Modified, ruleA.RowState)
        AssertStamped(ruleA.InsertDt, before)
        Assert.Equal(1, ds.FoodRuleProd.Rows.Count)
        Dim prodRow = ds.FoodRuleProd(0)
        Assert.Equal(DataRowState.Modified, prodRow.RowState)
        AssertStamped(prodRow.InsertDt, before)
        Assert.Equal(1, ds.FoodRulePartProfile.Rows.Count)
        Dim linkRow = ds.FoodRulePartProfile(0)
        ' Status "I" from the link entity replaced the row's "A".
        Assert.Equal("I", linkRow.Status)
        AssertStamped(linkRow.InsertDt, before)
        Assert.Equal(1, ds.ParticipantProfile.Rows.Count)
        Dim prof = ds.ParticipantProfile(0)
        Assert.Equal("IN", prof.ParticipantTypeCd)
        AssertStamped(prof.InsertDt, before)
    End Sub

    ''' <summary>
    ''' ra has no flags set, so it writes nothing itself, but its changed children are still tried
    ''' and skipped because they have no rows. rx is changed with no row, so it and its new children
    ''' are skipped.
    ''' </summary>
    <Fact>
    Public Sub ChangedItemsWithNoRowAreSkippedAndTheirRuleLinksNotWritten()
        Dim ds As New FoodRulesDataset
        Dim a = Guid.NewGuid()
        Rule(ds, a, "Milk")
        ds.AcceptChanges()

        Dim e As New FoodRulesDatasetEntity
        Dim ra = NewRule(a, False, False)
        ra.FoodRuleProdList.Add(NewProd(Guid.NewGuid(), a, False, True))
        ra.FoodRulePartProfileList.Add(NewLink(Guid.NewGuid(), a, False, True))
        Dim rx = NewRule(Guid.NewGuid(), False, True)
        rx.FoodRuleProdList.Add(NewProd(Guid.NewGuid(), rx.ID, True, False))
        rx.FoodRulePartProfileList.Add(NewLink(Guid.NewGuid(), rx.ID, True, False))
        e.FoodRuleList.AddRange({ra, rx})
        e.ParticipantProfileList.Add(NewProfile(Guid.NewGuid(), False, True))
        Call New FoodRuleConvertor().LoadCollectionIntoDataset(ds, e)

        ' GetChanges returns Nothing when no row in any table was added, changed or deleted.
        Assert.Null(ds.GetChanges())
    End Sub

    <Fact>
    Public Sub DeletedListsAreAppliedAfterTheListsAndUnknownIDsAreSkipped()
        Dim ds As New FoodRulesDataset
        Dim a = Guid.NewGuid(), pa = Guid.NewGuid(), la = Guid.NewGuid(), pp = Guid.NewGuid()
        Dim ruleA = Rule(ds, a, "Milk")
        Dim prodA = Prod(ds, pa, a)
        Dim linkA = Link(ds, la, a)
        Dim prof = Profile(ds, pp)
        ds.AcceptChanges()

        Dim e As New FoodRulesDatasetEntity
        ' An unchanged rule's link edits are still written.
        Dim ra = NewRule(a, False, False)
        Dim pn = NewProd(Guid.NewGuid(), a, True, False)
        ra.FoodRuleProdList.Add(pn)
        ' pn is both added and deleted, and the third ID has no row and is skipped without error.
        ra.FoodRuleProdDeletedList.AddRange({NewProd(pa, a, False, False), pn, NewProd(Guid.NewGuid(), a, False, False)})
        ra.FoodRulePartProfileDeletedList.AddRange({NewLink(la, a, False, False), NewLink(Guid.NewGuid(), a, False, False)})
        ' A new rule also in the deleted list goes, with the link added for it.
        Dim rn = NewRule(Guid.NewGuid(), True, False)
        rn.FoodRulePartProfileList.Add(NewLink(Guid.NewGuid(), rn.ID, True, False))
        e.FoodRuleList.AddRange({ra, rn})
        ' rn is added first and deleted afterwards, taking the link added for it with it.
        e.FoodRuleDeletedList.AddRange({rn, NewRule(Guid.NewGuid(), False, False)})
        e.ParticipantProfileDeletedList.AddRange({NewProfile(pp, False, False), NewProfile(Guid.NewGuid(), False, False)})
        Call New FoodRuleConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.Equal(DataRowState.Unchanged, ruleA.RowState)
        Assert.Equal({DataRowState.Deleted, DataRowState.Deleted, DataRowState.Deleted},
                     {prodA.RowState, linkA.RowState, prof.RowState})
        ' Deleting a row that was Added removes it from Rows, while a deleted Unchanged row stays
        ' as Deleted. That leaves one row per table: ruleA Unchanged, and prodA and linkA Deleted.
        ' pn, rn and rn's link are gone.
        Assert.Equal({1, 1, 1}, {ds.FoodRule.Rows.Count, ds.FoodRuleProd.Rows.Count, ds.FoodRulePartProfile.Rows.Count})
    End Sub

End Class
