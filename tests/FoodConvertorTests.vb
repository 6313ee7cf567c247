' Runs apart from other test classes: the save test moves the local time zone off UTC for a moment.
<CollectionDefinition("LocalClock", DisableParallelization:=True)>
<Collection("LocalClock")>
Public Class FoodConvertorTests

    ''' <summary>
    ''' Eff is compared against the EffectiveDt and SentDtTm that are read back, and Old against an
    ''' InsertDt that an update must leave in place.
    ''' </summary>
    Private Shared ReadOnly Eff As DateTimeOffset = TestRows.Effective
    Private Shared ReadOnly Old As DateTime = TestRows.Old

    ''' <summary>
    ''' CType unboxes the ID column; every parent-child key column in these tests is filled from
    ''' this value.
    ''' </summary>
    Private Shared Function Id(row As DataRow) As Guid
        Return CType(row("ID"), Guid)
    End Function

    ''' <summary>
    ''' isNew makes the save add a row for the category, and the fresh ID means no row with it
    ''' exists yet.
    ''' </summary>
    Private Shared Function NewCategory() As FoodCategory
        Return New FoodCategory With {.ID = Guid.NewGuid(), .Name = "Cat", .ShortName = "C", .isNew = True}
    End Function

    ''' <summary>
    ''' FC_ID and the ProductList entry both tie the product to cat. InsertDt is set to Old, so a
    ''' save that stamps its own insert time shows up as a different value.
    ''' </summary>
    Private Shared Function NewProduct(cat As FoodCategory) As Product
        Dim p As New Product With {.ID = Guid.NewGuid(), .FC_ID = cat.ID, .Name = "Prod", .UOMCd = "U",
            .DecimalBasedIssuanceCd = "D", .ShortName = "P", .InsertDt = Old, .isNew = True}
        cat.ProductList.Add(p)
        Return p
    End Function

    ''' <summary>
    ''' Builds one row in every table and checks how each kind of column comes back: null flags and
    ''' numbers as Nothing, null IDs as Guid.Empty and null codes as String.Empty.
    ''' </summary>
    <Fact>
    Public Sub ReadBuildsNestedEntity()
        Dim ds As New FoodDataset
        Dim man = Add(ds.Manufacturer, "Name", "Acme", "City", "Town")
        Dim pg = Add(ds.PeerGroup, "PeerGroupNumber", CByte(3))
        Dim catA = Add(ds.FoodCategory, "Name", "Milk", "ExemptInfantFormulaIn", True)
        Dim catB = Add(ds.FoodCategory, "Name", "Cereal")
        Dim prodA = Add(ds.Product, "FC_ID", Id(catA), "Man_ID", Id(man), "FormulaTypeCd", "F", "BundlePreferenceNr", 2)
        Add(ds.Product, "FC_ID", Id(catB), "Name", "Oats")
        Add(ds.Product, "FC_ID", Guid.NewGuid())
        Dim con = Add(ds.ProdContainer, "Prod_ID", Id(prodA), "OPCon_ID", Guid.NewGuid(), "PreparedSizeNr", 1.5D)
        Add(ds.ContainerPeerGroup, "PCon_ID", Id(con), "PG_ID", Id(pg), "PriceAmt", 4.25D)
        Dim dp = Add(ds.DetailProduct, "PCon_ID", Id(con), "Description", "Gallon", "StoredUPC", "0123", "SentDtTm", Eff)
        Add(ds.DetailProductAPLType, "DP_ID", Id(dp), "APLTypeCd", "S")
        Add(ds.DetailProductPeerGroup, "DP_ID", Id(dp), "PG_ID", Id(pg), "PriceAmt", 3.1D, "StandardDeviation", 0.2D)
        ds.AcceptChanges()

        Dim entity = New FoodConvertor().LoadDatasetIntoCollection(ds)

        ' The categories come back in the order their rows were added.
        Assert.Equal({"Milk", "Cereal"}, entity.FoodCategoryList.Select(Function(x) x.Name))
        Dim a = entity.FoodCategoryList(0)
        Assert.True(a.ExemptInfantFormulaIn)
        Assert.Null(a.MedicalFoodIn)
        Assert.Null(entity.FoodCategoryList(1).ExemptInfantFormulaIn)
        Assert.Equal(Eff, a.EffectiveDt)
        Dim pA = Assert.Single(a.ProductList)
        Assert.Equal(Id(man), pA.Man_ID.Value)
        Assert.Equal("F", pA.FormulaTypeCd)
        Assert.Equal(2, pA.BundlePreferenceNr)
        Assert.Null(pA.MultiplierIssuanceNr)
        Dim pB = Assert.Single(entity.FoodCategoryList(1).ProductList)
        Assert.Equal("Oats", pB.Name)
        ' A null Man_ID reads as a Nullable holding Guid.Empty, not as Nothing, so .Value does not
        ' throw here.
        Assert.Equal(Guid.Empty, pB.Man_ID.Value)
        Assert.Equal(String.Empty, pB.FormulaTypeCd)
        Assert.Empty(pB.ProdContainerList)

        Dim c = Assert.Single(pA.ProdContainerList)
        Assert.Equal(Id(con), c.ID)
        Assert.Equal(1.5D, c.PreparedSizeNr)
        Assert.Equal(String.Empty, c.ContainerSizeCd)
        Assert.Null(c.MaxOverridePriceAmt)
        Dim cpg = Assert.Single(c.ContainerPeerGroupList)
        Assert.Equal(Id(con), cpg.PCon_ID)
        Assert.Equal(Id(pg), cpg.PG_ID)
        Assert.Equal(4.25D, cpg.PriceAmt)
        Assert.Null(cpg.StandardDeviation)
        Dim d = Assert.Single(c.DetailProductList)
        Assert.Equal("Gallon", d.Description)
        Assert.Equal("0123", d.StoredUPC)
        ' UPC is null and reads as Nothing, while the null TypeCd reads as String.Empty: text
        ' columns and code columns are read differently.
        Assert.Null(d.UPC)
        Assert.Equal(String.Empty, d.TypeCd)
        Assert.Equal(Guid.Empty, d.Man_ID.Value)
        Assert.Equal(Eff, d.SentDtTm.Value)
        Assert.Null(d.ExcludeIn)
        Assert.Equal("S", Assert.Single(d.DetailProductAPLTypeList).APLTypeCd)
        Dim dpg = Assert.Single(d.DetailProductPeerGroupList)
        Assert.Equal(3.1D, dpg.PriceAmt)
        Assert.Equal(0.2D, dpg.StandardDeviation)
        Assert.Null(dpg.SubCatLevelIn)
        Assert.Null(dpg.SentDtTm)

        ' The Manufacturer and PeerGroup lists are filled from their own tables, apart from the
        ' category tree.
        Dim m = Assert.Single(entity.ManufacturerList)
        Assert.Equal("Town", m.City)
        Assert.Null(m.ContactTitle)
        Assert.Equal(CByte(3), Assert.Single(entity.PeerGroupList).PeerGroupNumber)
    End Sub

    <Fact>
    Public Sub SaveWritesAddedModifiedAndDeletedRows()
        Dim ds As New FoodDataset
        Dim keep = Add(ds.FoodCategory)
        Dim changed = Add(ds.Product, "FC_ID", Id(keep), "Name", "Old name")
        Dim gone = Add(ds.FoodCategory)
        Dim gp = Add(ds.Product, "FC_ID", Id(gone))
        Dim gc = Add(ds.ProdContainer, "Prod_ID", Id(gp))
        Dim gd = Add(ds.DetailProduct, "PCon_ID", Id(gc))
        Dim goneRows = {gone, gp, gc, gd, Add(ds.ContainerPeerGroup, "PCon_ID", Id(gc)),
            Add(ds.DetailProductAPLType, "DP_ID", Id(gd)), Add(ds.DetailProductPeerGroup, "DP_ID", Id(gd)),
            Add(ds.Manufacturer)}
        ds.AcceptChanges()

        Dim entity As New FoodDatasetEntity
        Dim cat = NewCategory()
        Dim prod = NewProduct(cat)
        ' The kept category is flagged neither new nor changed; only its product changed.
        Dim keepCat As New FoodCategory With {.ID = Id(keep)}
        Dim edit = NewProduct(keepCat)
        edit.ID = Id(changed)
        edit.Name = "New name"
        edit.isNew = False
        edit.isChanged = True
        entity.FoodCategoryList.AddRange({cat, keepCat})
        ' A deleted entry carries only its ID, so the row to delete is found by ID alone.
        entity.FoodCategoryDeletedList.Add(New FoodCategory With {.ID = Id(gone)})
        entity.ManufacturerDeletedList.Add(New Manufacturer With {.ID = Id(goneRows.Last())})

        ' With local time nine hours off UTC, a local stamp falls outside the UTC range below.
        Dim tz = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "Asia/Tokyo")
        ' TimeZoneInfo caches the local zone, so the cache is cleared after TZ changes and again
        ' after Finally restores it. Finally runs even if the save throws.
        TimeZoneInfo.ClearCachedData()
        ' before and after bracket the save in UTC. For example, a save at 10:00 UTC that stamped
        ' local time would write 19:00 and fall outside the range.
        Dim before = DateTime.UtcNow
        Try
            Call New FoodConvertor().LoadCollectionIntoDataset(ds, entity)
        Finally
            Environment.SetEnvironmentVariable("TZ", tz)
            TimeZoneInfo.ClearCachedData()
        End Try
        Dim after = DateTime.UtcNow

        Dim catRow = ds.FoodCategory.FindByID(cat.ID)
        Dim prodRow = ds.Product.FindByID(prod.ID)
        Assert.Equal(DataRowState.Added, catRow.RowState)
        Assert.Equal(DataRowState.Added, prodRow.RowState)
        ' The added product row's FC_ID comes from the entity's FC_ID, which NewProduct set to
        ' cat.ID.
        Assert.Equal(cat.ID, prodRow.FC_ID)
        For Each stamp In {catRow.InsertDt, catRow.ModifyDt, prodRow.InsertDt, prodRow.ModifyDt}
            Assert.InRange(stamp, before, after)
        Next
        Assert.Equal(DataRowState.Unchanged, keep.RowState)
        Assert.Equal(DataRowState.Modified, changed.RowState)
        Dim changedRow = ds.Product.FindByID(edit.ID)
        Assert.Equal("New name", changedRow.Name)
        ' The update leaves InsertDt as it was and restamps only ModifyDt.
        Assert.Equal(Old, changedRow.InsertDt)
        Assert.InRange(changedRow.ModifyDt, before, after)
        Assert.All(goneRows, Sub(r) Assert.Equal(DataRowState.Deleted, r.RowState))
    End Sub

    ''' <summary>
    ''' An isChanged item with no row is skipped together with its new child. An isNew item whose ID
    ''' already has a row updates that row instead of adding a second one.
    ''' </summary>
    <Fact>
    Public Sub SaveSkipsChangedItemWithNoRowAndOverwritesNewItemWhoseRowExists()
        Dim ds As New FoodDataset
        Dim cat = Add(ds.FoodCategory)
        Dim prod = Add(ds.Product, "FC_ID", Id(cat), "Name", "Old name")
        ds.AcceptChanges()

        Dim entity As New FoodDatasetEntity
        Dim orphan = NewCategory()
        orphan.isNew = False
        orphan.isChanged = True
        Dim orphanChild = NewProduct(orphan)
        Dim existing As New FoodCategory With {.ID = Id(cat)}
        Dim again = NewProduct(existing)
        again.ID = Id(prod)
        again.Name = "New name"
        entity.FoodCategoryList.AddRange({orphan, existing})

        Dim before = DateTime.UtcNow
        Call New FoodConvertor().LoadCollectionIntoDataset(ds, entity)

        ' Neither the orphan category nor its isNew product gets a row.
        Assert.Null(ds.FoodCategory.FindByID(orphan.ID))
        Assert.Null(ds.Product.FindByID(orphanChild.ID))
        ' There is one product row, so the isNew product with an existing ID did not add a
        ' duplicate.
        Assert.Single(ds.Product.Rows)
        Assert.Equal(DataRowState.Modified, prod.RowState)
        Assert.Equal("New name", ds.Product.FindByID(again.ID).Name)
        ' InsertDt is stamped again even though the row already existed, because the item was
        ' flagged new.
        Assert.True(ds.Product.FindByID(again.ID).InsertDt >= before)
    End Sub

    ''' <summary>
    ''' Empty GUIDs, empty codes and properties that were never set are all stored as null columns.
    ''' </summary>
    <Fact>
    Public Sub SaveStoresEmptyGuidsEmptyCodesAndMissingValuesAsNull()
        Dim ds As New FoodDataset
        Dim entity As New FoodDatasetEntity
        Dim cat = NewCategory()
        Dim prod = NewProduct(cat)
        prod.Man_ID = Guid.Empty
        prod.FormulaTypeCd = ""
        Dim con As New ProdContainer With {.ID = Guid.NewGuid(), .Prod_ID = prod.ID, .FIDc = "F",
            .OPCon_ID = Guid.Empty, .ContainerSizeCd = "", .isNew = True}
        prod.ProdContainerList.Add(con)
        con.ContainerPeerGroupList.Add(New ContainerPeerGroup With {.ID = Guid.NewGuid(), .PCon_ID = con.ID, .isNew = True})
        Dim dp As New DetailProduct With {.ID = Guid.NewGuid(), .PCon_ID = con.ID, .Description = "D",
            .UPC = "", .TypeCd = "", .isNew = True}
        con.DetailProductList.Add(dp)
        dp.DetailProductPeerGroupList.Add(New DetailProductPeerGroup With {.ID = Guid.NewGuid(), .DP_ID = dp.ID, .isNew = True})
        dp.DetailProductAPLTypeList.Add(New DetailProductAPLType With {.ID = Guid.NewGuid(), .DP_ID = dp.ID, .APLTypeCd = "A", .isNew = True})
        Dim man As New Manufacturer With {.ID = Guid.NewGuid(), .Name = "M", .Status = "A", .ContactTitle = "", .isNew = True}
        entity.FoodCategoryList.Add(cat)
        entity.ManufacturerList.Add(man)

        Call New FoodConvertor().LoadCollectionIntoDataset(ds, entity)

        Dim catRow = ds.FoodCategory.FindByID(cat.ID)
        Assert.True(catRow.IsExemptInfantFormulaInNull() AndAlso catRow.IsCashValueVoucherInNull())
        Dim prodRow = ds.Product.FindByID(prod.ID)
        Assert.True(prodRow.IsMan_IDNull() AndAlso prodRow.IsFormulaTypeCdNull() AndAlso prodRow.IsMultiplierIssuanceNrNull())
        Dim conRow = ds.ProdContainer.FindByID(con.ID)
        Assert.True(conRow.IsOPCon_IDNull() AndAlso conRow.IsContainerSizeCdNull() AndAlso conRow.IsMinOverridePriceAmtNull())
        ' The container peer group row is written with StandardDeviation null, since the entity
        ' never set it.
        Assert.True(Assert.Single(conRow.GetContainerPeerGroupRows()).IsStandardDeviationNull())
        Dim dpRow = ds.DetailProduct.FindByID(dp.ID)
        Assert.True(dpRow.IsUPCNull() AndAlso dpRow.IsTypeCdNull() AndAlso dpRow.IsMan_IDNull() AndAlso dpRow.IsSentDtTmNull())
        Assert.True(Assert.Single(dpRow.GetDetailProductPeerGroupRows()).IsSubCatLevelInNull())
        Assert.Equal("A", Assert.Single(dpRow.GetDetailProductAPLTypeRows()).APLTypeCd)
        Dim manRow = ds.Manufacturer.FindByID(man.ID)
        Assert.Equal(DataRowState.Added, manRow.RowState)
        Assert.True(manRow.IsContactTitleNull() AndAlso manRow.IsCityNull())
    End Sub

End Class
