''' <summary>
''' Exercises ManufacturerConvertor in both directions over a ManufacturerDataset.
''' LoadDatasetIntoCollection turns table rows into a ManufacturerDatasetEntity, with products and
''' containers nested under their manufacturer. LoadCollectionIntoDataset writes the entity lists
''' back, matching rows by ID. On save, the isNew and isChanged flags of each item and the separate
''' deleted lists decide whether a row is added, updated, deleted or left alone. Shared builders
''' give every row and item fixed stamps and one staff GUID, so a date the save rewrote can be told
''' apart from one it kept.
''' </summary>
Public Class ManufacturerConvertorTests

    ''' <summary>
    ''' Every seeded stamp uses T0, so a value still equal to T0 after a save shows that the save
    ''' left it alone.
    ''' </summary>
    Private Shared ReadOnly T0 As New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc)
    ''' <summary>
    ''' Effective dates carry a non-zero offset, and each end date is one year after its effective
    ''' date.
    ''' </summary>
    Private Shared ReadOnly D0 As New DateTimeOffset(2021, 1, 1, 0, 0, 0, TimeSpan.FromHours(-5))
    Private Shared ReadOnly D1 As DateTimeOffset = D0.AddYears(1)
    ''' <summary>
    ''' One staff GUID fills every insert and modify staff column.
    ''' </summary>
    Private Shared ReadOnly Stf As Guid = Guid.NewGuid()

    ' Optional string properties of Manufacturer (all but Name and Status).
    Private Shared Function OptionalStrings() As Reflection.PropertyInfo()
        ' The tests index dataset rows by these property names, so each optional string property
        ' needs a column of the same name.
        Return GetType(Manufacturer).GetProperties().Where(Function(p) p.PropertyType Is GetType(String) AndAlso p.Name <> "Name" AndAlso p.Name <> "Status").ToArray()
    End Function

    Private Shared Function AddMan(ds As ManufacturerDataset, name As String) As ManufacturerDataset.ManufacturerRow
        ' Only the required columns are filled, so the optional string columns stay DBNull unless
        ' a test sets them.
        Dim r = ds.Manufacturer.NewManufacturerRow()
        r.ID = Guid.NewGuid() : r.Name = name : r.Status = "A"
        r.InsertStfpID = Stf : r.InsertDt = T0 : r.ModifyStfpID = Stf : r.ModifyDt = T0
        ds.Manufacturer.AddManufacturerRow(r)
        Return r
    End Function

    Private Shared Function AddUpc(ds As ManufacturerDataset) As ManufacturerDataset.UPCRebateRateRow
        ' The arguments are positional in the order of the generated Add method. The read test
        ' expects the 0.25 rate back unchanged.
        Return ds.UPCRebateRate.AddUPCRebateRateRow(Guid.NewGuid(), Guid.NewGuid(), 0.25D, Stf, T0, Stf, T0, D0, D1)
    End Function

    Private Shared Function AddFi(ds As ManufacturerDataset) As ManufacturerDataset.FIRebateRateRow
        Return ds.FIRebateRate.AddFIRebateRateRow(Guid.NewGuid(), Guid.NewGuid(), 0.5D, "INV-1", Stf, T0, Stf, T0, D0, D1)
    End Function

    Private Shared Function Man(id As Guid, name As String, isNew As Boolean, isChanged As Boolean) As Manufacturer
        ' Across these tests the two flags choose whether the save adds a row, updates it or
        ' leaves it alone.
        Return New Manufacturer With {.ID = id, .Name = name, .Status = "A", .InsertStfpID = Stf, .InsertDt = T0,
                                      .ModifyStfpID = Stf, .ModifyDt = T0, .isNew = isNew, .isChanged = isChanged}
    End Function

    Private Shared Function Upc(id As Guid, rate As Decimal?, isNew As Boolean, isChanged As Boolean) As UPCRebateRate
        Return New UPCRebateRate With {.ID = id, .DP_ID = Guid.NewGuid(), .RebateRt = rate, .InsertStfpID = Stf, .InsertDt = T0,
                                       .ModifyStfpID = Stf, .ModifyDt = T0, .EffectiveDt = D0, .EndDt = D1, .isNew = isNew, .isChanged = isChanged}
    End Function

    Private Shared Function Fi(id As Guid, invoice As String, isNew As Boolean, isChanged As Boolean) As FIRebateRate
        Return New FIRebateRate With {.ID = id, .PCon_ID = Guid.NewGuid(), .RebateRt = 0.75D, .RebateInvoiceDc = invoice, .InsertStfpID = Stf,
                                      .InsertDt = T0, .ModifyStfpID = Stf, .ModifyDt = T0, .EffectiveDt = D0, .EndDt = D1, .isNew = isNew, .isChanged = isChanged}
    End Function

    <Fact>
    Public Sub ReadFillsEachListAsTheDatasetHoldsIt()
        Dim ds As New ManufacturerDataset()
        Dim m1 = AddMan(ds, "Acme")
        For Each p In OptionalStrings()
            ' Each optional column holds its own name, so a mix-up between columns shows up as a
            ' wrong value.
            m1(p.Name) = p.Name
        Next
        Dim m2 = AddMan(ds, "Bolt")
        ' Two products belong to Acme and one container belongs to Bolt, so the read has to group
        ' children by manufacturer rather than place them all under one.
        Dim p1 = ds.ManufacturerProduct.AddManufacturerProductRow(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), m1, "012345", "Milk", Guid.NewGuid(), D0, D1)
        ds.ManufacturerProduct.AddManufacturerProductRow(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), m1, "067890", "Juice", Guid.NewGuid(), D0, D1)
        Dim c1 = ds.ManufacturerContainer.AddManufacturerContainerRow(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), "FI-9", m2)
        Dim u1 = AddUpc(ds)
        Dim f1 = AddFi(ds)
        ' AcceptChanges marks every row Unchanged, so the read starts from settled rows.
        ds.AcceptChanges()

        Dim e = New ManufacturerConvertor().LoadDatasetIntoCollection(ds)

        ' The lists follow the dataset's row order, so index 0 is Acme and Acme's first product is
        ' the one with UPC 012345.
        Assert.Equal(2, e.ManufacturerList.Count)
        Dim a = e.ManufacturerList(0)
        Assert.Equal(m1.ID, a.ID) : Assert.Equal("Acme", a.Name) : Assert.Equal("A", a.Status)
        Assert.Equal(Stf, a.InsertStfpID) : Assert.Equal(T0, a.InsertDt) : Assert.Equal(Stf, a.ModifyStfpID) : Assert.Equal(T0, a.ModifyDt)
        For Each p In OptionalStrings()
            Assert.Equal(p.Name, CStr(p.GetValue(a)))
        Next
        Assert.Equal(2, a.ManufacturerProductList.Count)
        ' A manufacturer without containers gets an empty list, not Nothing.
        Assert.Empty(a.ManufacturerContainerList)
        Dim mp = a.ManufacturerProductList(0)
        Assert.Equal(p1.PCon_ID, mp.PCon_ID) : Assert.Equal(p1.Prod_ID, mp.Prod_ID) : Assert.Equal(m1.ID, mp.Man_ID)
        Assert.Equal("012345", mp.UPC) : Assert.Equal("Milk", mp.Description) : Assert.Equal(p1.DP_ID, mp.DP_ID)
        Assert.Equal(D0, mp.EffectiveDt) : Assert.Equal(D1, mp.EndDt)
        Dim b = e.ManufacturerList(1)
        Assert.Equal("Bolt", b.Name)
        Assert.Empty(b.ManufacturerProductList)
        Dim mc = Assert.Single(b.ManufacturerContainerList)
        Assert.Equal(c1.PCon_ID, mc.PCon_ID) : Assert.Equal(c1.Prod_ID, mc.Prod_ID) : Assert.Equal("FI-9", mc.FIDc) : Assert.Equal(m2.ID, mc.Man_ID)
        Dim u = Assert.Single(e.UPCRebateRateList)
        Assert.Equal(u1.ID, u.ID) : Assert.Equal(u1.DP_ID, u.DP_ID) : Assert.Equal(0.25D, u.RebateRt)
        Assert.Equal(T0, u.InsertDt) : Assert.Equal(Stf, u.ModifyStfpID) : Assert.Equal(D0, u.EffectiveDt) : Assert.Equal(D1, u.EndDt)
        Dim f = Assert.Single(e.FIRebateRateList)
        Assert.Equal(f1.ID, f.ID) : Assert.Equal(f1.PCon_ID, f.PCon_ID) : Assert.Equal(0.5D, f.RebateRt) : Assert.Equal("INV-1", f.RebateInvoiceDc)
        Assert.Equal(T0, f.ModifyDt) : Assert.Equal(Stf, f.InsertStfpID) : Assert.Equal(D0, f.EffectiveDt) : Assert.Equal(D1, f.EndDt)
    End Sub

    <Fact>
    Public Sub ReadGivesNothingForNullColumnsAndSkipsChildrenWithoutManufacturer()
        Dim ds As New ManufacturerDataset()
        Dim m = AddMan(ds, "Acme")
        ' SetUPCNull makes the product's UPC DBNull, and the read is expected to turn that into
        ' Nothing.
        ds.ManufacturerProduct.AddManufacturerProductRow(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), m, "1", "Milk", Guid.NewGuid(), D0, D1).SetUPCNull()
        ' This container is added with no manufacturer, so it has no parent to sit under.
        Dim orphan = ds.ManufacturerContainer.NewManufacturerContainerRow()
        orphan.ID = Guid.NewGuid() : orphan.PCon_ID = Guid.NewGuid() : orphan.Prod_ID = Guid.NewGuid() : orphan.FIDc = "X"
        ds.ManufacturerContainer.AddManufacturerContainerRow(orphan)
        Dim u = AddUpc(ds)
        ' The UPC rate and both of its dates are made DBNull, and each should read back as
        ' Nothing.
        u.SetRebateRtNull() : u.SetEffectiveDtNull() : u.SetEndDtNull()
        Dim f = AddFi(ds)
        f.SetRebateRtNull() : f.SetRebateInvoiceDcNull() : f.SetEffectiveDtNull() : f.SetEndDtNull()
        ds.AcceptChanges()

        Dim e = New ManufacturerConvertor().LoadDatasetIntoCollection(ds)

        Dim a = Assert.Single(e.ManufacturerList)
        For Each p In OptionalStrings()
            Assert.Null(p.GetValue(a))
        Next
        Assert.Null(Assert.Single(a.ManufacturerProductList).UPC)
        ' The orphan container does not end up under Acme, even though Acme is the only
        ' manufacturer.
        Assert.Empty(a.ManufacturerContainerList)
        Dim ur = Assert.Single(e.UPCRebateRateList)
        Assert.Null(ur.RebateRt) : Assert.Null(ur.EffectiveDt) : Assert.Null(ur.EndDt)
        Dim fr = Assert.Single(e.FIRebateRateList)
        Assert.Null(fr.RebateRt) : Assert.Null(fr.RebateInvoiceDc) : Assert.Null(fr.EffectiveDt) : Assert.Null(fr.EndDt)
    End Sub

    <Fact>
    Public Sub SaveWritesNewChangedAndDeletedRowsWithUtcStamps()
        Dim ds As New ManufacturerDataset()
        ' Cork is later handed to the entity with neither flag set, so its row must stay
        ' Unchanged.
        Dim mChanged = AddMan(ds, "Acme"), mDeleted = AddMan(ds, "Bolt"), mKept = AddMan(ds, "Cork")
        Dim uChanged = AddUpc(ds), uDeleted = AddUpc(ds)
        Dim fChanged = AddFi(ds), fDeleted = AddFi(ds)
        ' This container belongs to the manufacturer that will be deleted. It shows whether the
        ' deletion reaches child rows.
        Dim mChild = ds.ManufacturerContainer.AddManufacturerContainerRow(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), "FI-1", mDeleted)
        ds.AcceptChanges()
        Dim e As New ManufacturerDatasetEntity()
        Dim newMan = Man(Guid.NewGuid(), "Dart", True, False)
        For Each p In OptionalStrings()
            p.SetValue(newMan, p.Name)
        Next
        ' The kept item's name "ignored" differs from its row, yet nothing is written, because
        ' neither flag is set.
        e.ManufacturerList.AddRange({newMan, Man(mChanged.ID, "Acme 2", False, True), Man(mKept.ID, "ignored", False, False)})
        e.ManufacturerDeletedList.Add(Man(mDeleted.ID, "Bolt", False, False))
        Dim newUpc = Upc(Guid.NewGuid(), 0.1D, True, False)
        e.UPCRebateRateList.AddRange({newUpc, Upc(uChanged.ID, 0.2D, False, True)})
        e.UPCRebateRateDeletedList.Add(Upc(uDeleted.ID, 0.3D, False, False))
        Dim newFi = Fi(Guid.NewGuid(), "INV-N", True, False)
        e.FIRebateRateList.AddRange({newFi, Fi(fChanged.ID, "INV-C", False, True)})
        e.FIRebateRateDeletedList.Add(Fi(fDeleted.ID, "INV-D", False, False))
        ' This time is taken just before the save, so the stamps the save writes can be checked
        ' against it.
        Dim before = DateTime.UtcNow

        Call New ManufacturerConvertor().LoadCollectionIntoDataset(ds, e)

        Dim mNew = ds.Manufacturer.FindByID(newMan.ID)
        Assert.Equal(Data.DataRowState.Added, mNew.RowState)
        Assert.Equal("Dart", mNew.Name) : Assert.Equal("A", mNew.Status) : Assert.Equal(Stf, mNew.InsertStfpID) : Assert.Equal(Stf, mNew.ModifyStfpID)
        For Each p In OptionalStrings()
            Assert.Equal(p.Name, CStr(mNew(p.Name)))
        Next
        AssertStamped(mNew.InsertDt, before) : AssertStamped(mNew.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Modified, mChanged.RowState)
        ' A changed row keeps its original InsertDt of T0, and only ModifyDt is restamped.
        Assert.Equal("Acme 2", mChanged.Name) : Assert.Equal(T0, mChanged.InsertDt) : AssertStamped(mChanged.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Deleted, mDeleted.RowState)
        ' The deleted manufacturer's container row stays Unchanged, so the save does not cascade
        ' the delete to containers.
        Assert.Equal(Data.DataRowState.Unchanged, mChild.RowState)
        Assert.Equal(Data.DataRowState.Unchanged, mKept.RowState)

        Dim uNew = ds.UPCRebateRate.FindByID(newUpc.ID)
        Assert.Equal(Data.DataRowState.Added, uNew.RowState)
        Assert.Equal(newUpc.DP_ID, uNew.DP_ID) : Assert.Equal(0.1D, uNew.RebateRt) : Assert.Equal(D0, uNew.EffectiveDt) : Assert.Equal(D1, uNew.EndDt)
        AssertStamped(uNew.InsertDt, before) : AssertStamped(uNew.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Modified, uChanged.RowState)
        Assert.Equal(0.2D, uChanged.RebateRt) : Assert.Equal(T0, uChanged.InsertDt) : AssertStamped(uChanged.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Deleted, uDeleted.RowState)

        Dim fNew = ds.FIRebateRate.FindByID(newFi.ID)
        Assert.Equal(Data.DataRowState.Added, fNew.RowState)
        ' The 0.75 rate comes from the Fi builder, which sets it for every FI item.
        Assert.Equal(newFi.PCon_ID, fNew.PCon_ID) : Assert.Equal("INV-N", fNew.RebateInvoiceDc) : Assert.Equal(0.75D, fNew.RebateRt)
        Assert.Equal(D0, fNew.EffectiveDt) : Assert.Equal(D1, fNew.EndDt)
        AssertStamped(fNew.InsertDt, before) : AssertStamped(fNew.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Modified, fChanged.RowState)
        Assert.Equal("INV-C", fChanged.RebateInvoiceDc) : Assert.Equal(T0, fChanged.InsertDt) : AssertStamped(fChanged.ModifyDt, before)
        Assert.Equal(Data.DataRowState.Deleted, fDeleted.RowState)
    End Sub

    <Fact>
    Public Sub SaveWritesEmptyStringsAndMissingValuesAsNull()
        Dim ds As New ManufacturerDataset()
        Dim e As New ManufacturerDatasetEntity()
        Dim m = Man(Guid.NewGuid(), "Acme", True, False)
        For Each p In OptionalStrings()
            ' Every optional string is an empty string here, and each must be stored as DBNull
            ' rather than as empty text.
            p.SetValue(m, "")
        Next
        e.ManufacturerList.Add(m)
        ' A rate of Nothing and both dates cleared must each be stored as DBNull.
        Dim u = Upc(Guid.NewGuid(), Nothing, True, False)
        u.EffectiveDt = Nothing : u.EndDt = Nothing
        e.UPCRebateRateList.Add(u)
        ' For the FI item, an empty invoice plus a cleared rate and cleared dates must likewise
        ' become DBNull.
        Dim f = Fi(Guid.NewGuid(), "", True, False)
        f.RebateRt = Nothing : f.EffectiveDt = Nothing : f.EndDt = Nothing
        e.FIRebateRateList.Add(f)

        Call New ManufacturerConvertor().LoadCollectionIntoDataset(ds, e)

        Dim mr = ds.Manufacturer.FindByID(m.ID)
        For Each p In OptionalStrings()
            Assert.True(mr.IsNull(p.Name), p.Name)
        Next
        Dim ur = ds.UPCRebateRate.FindByID(u.ID)
        Assert.True(ur.IsRebateRtNull()) : Assert.True(ur.IsEffectiveDtNull()) : Assert.True(ur.IsEndDtNull())
        Dim fr = ds.FIRebateRate.FindByID(f.ID)
        Assert.True(fr.IsRebateRtNull()) : Assert.True(fr.IsRebateInvoiceDcNull()) : Assert.True(fr.IsEffectiveDtNull()) : Assert.True(fr.IsEndDtNull())
    End Sub

    <Fact>
    Public Sub SaveUpdatesTheRowOfANewItemWhoseIdAlreadyHasOne()
        Dim ds As New ManufacturerDataset()
        Dim m = AddMan(ds, "Acme"), u = AddUpc(ds), f = AddFi(ds)
        ds.AcceptChanges()
        Dim e As New ManufacturerDatasetEntity()
        ' These items are flagged new, but their IDs already have rows. The save writes into those
        ' rows instead of adding a second one.
        e.ManufacturerList.Add(Man(m.ID, "Acme 2", True, False))
        e.UPCRebateRateList.Add(Upc(u.ID, 0.9D, True, False))
        e.FIRebateRateList.Add(Fi(f.ID, "INV-2", True, False))
        Dim before = DateTime.UtcNow

        Call New ManufacturerConvertor().LoadCollectionIntoDataset(ds, e)

        ' Each table still holds one row, and that row is Modified rather than Added. InsertDt is
        ' restamped as well, because the item was handled as new.
        Assert.Equal(1, ds.Manufacturer.Count) : Assert.Equal(1, ds.UPCRebateRate.Count) : Assert.Equal(1, ds.FIRebateRate.Count)
        Assert.Equal(Data.DataRowState.Modified, m.RowState) : Assert.Equal("Acme 2", m.Name) : AssertStamped(m.InsertDt, before)
        Assert.Equal(Data.DataRowState.Modified, u.RowState) : Assert.Equal(0.9D, u.RebateRt) : AssertStamped(u.InsertDt, before)
        Assert.Equal(Data.DataRowState.Modified, f.RowState) : Assert.Equal("INV-2", f.RebateInvoiceDc) : AssertStamped(f.InsertDt, before)
    End Sub

    <Fact>
    Public Sub SaveSkipsChangedItemsWithNoRow()
        Dim ds As New ManufacturerDataset()
        Dim e As New ManufacturerDatasetEntity()
        ' These items are flagged changed, but their IDs have no row. The save creates nothing for
        ' them and does not throw.
        e.ManufacturerList.Add(Man(Guid.NewGuid(), "Acme", False, True))
        e.UPCRebateRateList.Add(Upc(Guid.NewGuid(), 0.1D, False, True))
        e.FIRebateRateList.Add(Fi(Guid.NewGuid(), "INV", False, True))

        Call New ManufacturerConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.Equal(0, ds.Manufacturer.Count) : Assert.Equal(0, ds.UPCRebateRate.Count) : Assert.Equal(0, ds.FIRebateRate.Count)
    End Sub

    <Fact>
    Public Sub SaveDeletesAfterAddingAndSkipsDeletedIdsWithNoRow()
        Dim ds As New ManufacturerDataset()
        Dim e As New ManufacturerDatasetEntity()
        Dim m = Man(Guid.NewGuid(), "Acme", True, False)
        e.ManufacturerList.Add(m)
        ' The new item also appears in the deleted list. Deletes run after adds, and deleting a
        ' row that is still Added removes it from the table entirely. The second ID has no row and
        ' is ignored.
        e.ManufacturerDeletedList.AddRange({m, Man(Guid.NewGuid(), "Unsaved", False, False)})
        Dim u = Upc(Guid.NewGuid(), 0.1D, True, False)
        e.UPCRebateRateList.Add(u)
        e.UPCRebateRateDeletedList.AddRange({u, Upc(Guid.NewGuid(), 0.2D, False, False)})
        Dim f = Fi(Guid.NewGuid(), "INV", True, False)
        e.FIRebateRateList.Add(f)
        e.FIRebateRateDeletedList.AddRange({f, Fi(Guid.NewGuid(), "INV", False, False)})

        Call New ManufacturerConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.Equal(0, ds.Manufacturer.Count) : Assert.Equal(0, ds.UPCRebateRate.Count) : Assert.Equal(0, ds.FIRebateRate.Count)
    End Sub

End Class
