''' <summary>
''' Exercises ModelRxConvertor in both directions over a ModelDatset. Reading builds ModelRx items
''' with their participant-profile links and product containers, container models with their detail
''' products and rebate rates, and participant profiles. Saving writes these lists back by ID, using
''' the isNew and isChanged flags and the deleted lists, including the per-ModelRx deleted lists for
''' child rows. A generic Add helper fills every column of a new row with a default for its type, so
''' each test names only the columns it cares about. Save tests compare stamps with _before, which
''' is taken for each test instance.
''' </summary>
Public Class ModelRxConvertorTests

    ''' <summary>
    ''' Seeded stamps use this plain DateTime, so a stamp still equal to T0 after a save was not
    ''' rewritten.
    ''' </summary>
    Private Shared ReadOnly T0 As New DateTime(2020, 1, 1)
    ''' <summary>
    ''' xUnit creates a new instance for each test, so this field holds the moment the current test
    ''' began.
    ''' </summary>
    Private ReadOnly _before As DateTime = DateTime.UtcNow

    ' Adds a row with every column filled (a new Guid for Guid columns), then the given
    ' name/value pairs; a value of Nothing leaves the column DBNull.
    Private Shared Function Add(Of R As DataRow)(t As DataTable, ParamArray kv() As Object) As R
        Dim row As DataRow = t.NewRow()
        For Each c As DataColumn In t.Columns
            If c.DataType Is GetType(Guid) Then
                row(c) = Guid.NewGuid()
            ElseIf c.DataType Is GetType(String) Then
                row(c) = c.ColumnName
            ElseIf c.DataType Is GetType(DateTime) Then
                row(c) = T0
            ElseIf c.DataType Is GetType(DateTimeOffset) Then
                row(c) = New DateTimeOffset(T0, TimeSpan.Zero)
            Else
                ' Any other column type gets 1 converted to that type, for example Byte 1 or
                ' Decimal 1. A type that Convert.ChangeType cannot produce from an Integer would
                ' throw here.
                row(c) = Convert.ChangeType(1, c.DataType)
            End If
        Next
        ' kv alternates column name and value, so it must have an even length. A Nothing value
        ' becomes DBNull through If.
        For i As Integer = 0 To kv.Length - 1 Step 2
            row(CStr(kv(i))) = If(kv(i + 1), DBNull.Value)
        Next
        t.Rows.Add(row)
        ' R must be the row class of the table passed in, or DirectCast throws.
        Return DirectCast(row, R)
    End Function

    Private Sub AssertNow(d As DateTime)
        ' The stamp must fall between the test's start and the current UTC time, so it has to have
        ' been written during this test.
        Assert.InRange(d, _before, DateTime.UtcNow)
    End Sub

    Private Shared Function NewRx(id As Guid, name As String) As ModelRx
        Return New ModelRx With {.ID = id, .Name = name, .InsertDt = T0, .ModifyDt = T0}
    End Function

    Private Shared Function NewPP(id As Guid) As ParticipantProfile
        Return New ParticipantProfile With {.ID = id, .ParticipantTypeCd = "W", .Status = "A", .InsertDt = T0, .ModifyDt = T0}
    End Function

    <Fact>
    Public Sub ReadBuildsEachListUnderItsParent()
        Dim ds As New ModelDatset
        Dim rx1 = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx, "Name", "A", "FullChecksNr", CByte(3))
        Dim rx2 = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx, "Name", "B")
        Dim pp = Add(Of ModelDatset.ParticipantProfileRow)(ds.ParticipantProfile, "Status", "I", "BFLevelCd", "F")
        ' Both ModelRx rows link to the same profile, so each link has to be placed by its MRx_ID.
        Add(Of DataRow)(ds.ModRXPartProfile, "MRx_ID", rx1.ID, "PPro_ID", pp.ID)
        Add(Of DataRow)(ds.ModRXPartProfile, "MRx_ID", rx2.ID, "PPro_ID", pp.ID)
        Add(Of DataRow)(ds.ModProdContainer, "MRx_ID", rx1.ID, "FullItemQt", 2D, "OddEvenCd", "O")
        ' This container points to a ModelRx that does not exist, so it must appear under neither
        ' item.
        Add(Of DataRow)(ds.ModProdContainer, "MRx_ID", Guid.NewGuid())
        Dim pc = Add(Of ModelDatset.ProdContainerModelRow)(ds.ProdContainerModel, "Name", "Milk")
        Dim dp = Add(Of ModelDatset.DetailProductModelRow)(ds.DetailProductModel, "PCon_ID", pc.ID, "UPC", "0123")
        Add(Of DataRow)(ds.UPCRebateRateModel, "DP_ID", dp.ID, "RebateRt", 0.5D)
        Add(Of DataRow)(ds.FIRebateRateModel, "PCon_ID", pc.ID, "RebateRt", 1.5D)
        ds.AcceptChanges()

        Dim conv As New ModelRxConvertor
        ' The convertor loads twice and only the second result is checked. Its lists must still
        ' hold exactly A and B, with nothing carried over from the first call.
        conv.LoadDatasetIntoCollection(ds)
        Dim e = conv.LoadDatasetIntoCollection(ds)

        Assert.Equal({"A", "B"}, e.ModelRxList.Select(Function(m) m.Name))
        Dim m1 = e.ModelRxList(0)
        Assert.Equal(CByte(3), m1.FullChecksNr.Value)
        Assert.Equal(pp.ID, Assert.Single(m1.ModRXPartProfileList).PPro_ID)
        Assert.Equal(rx2.ID, Assert.Single(e.ModelRxList(1).ModRXPartProfileList).MRx_ID)
        Dim mpc = Assert.Single(m1.ModProdContainerList)
        Assert.Equal(2D, mpc.FullItemQt)
        Assert.Equal("O", mpc.OddEvenCd)
        Assert.Empty(e.ModelRxList(1).ModProdContainerList)
        Dim c = Assert.Single(e.ProdContainerModelList)
        Assert.Equal("Milk", c.Name)
        Dim d = Assert.Single(c.DetailProductModelList)
        Assert.Equal("0123", d.UPC)
        ' Rebate rates nest two levels down: UPC rates sit under detail products, while FI rates
        ' sit directly under the container model.
        Assert.Equal(0.5D, Assert.Single(d.UPCRebateRateModelList).RebateRt.Value)
        Assert.Equal(1.5D, Assert.Single(c.FIRebateRateModelList).RebateRt.Value)
        Dim p = Assert.Single(e.ParticipantProfileList)
        Assert.Equal("I", p.Status)
        Assert.Equal("F", p.BFLevelCd)
    End Sub

    <Fact>
    Public Sub ReadTurnsNullColumnsIntoNothingOrEmpty()
        Dim ds As New ModelDatset
        ' Every nullable column is set to DBNull to show which reads back as Nothing, which as
        ' String.Empty and which as a default value.
        Dim rx = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx, "FullChecksNr", Nothing, "Partial2ChecksNr", Nothing,
            "Partial1ChecksNr", Nothing, "FullFormulaChecksNr", Nothing, "Partial2FormulaChecksNr", Nothing, "Partial1FormulaChecksNr", Nothing)
        Add(Of DataRow)(ds.ModProdContainer, "MRx_ID", rx.ID, "OddEvenCd", Nothing, "StartFINr", Nothing)
        Dim pc = Add(Of ModelDatset.ProdContainerModelRow)(ds.ProdContainerModel, "ContainerSizeCd", Nothing, "PreparedSizeNr", Nothing,
            "OPCon_ID", Nothing, "OPCon_OptEquivalentRt", Nothing, "MaxOverridePriceAmt", Nothing, "MinOverridePriceAmt", Nothing,
            "FormulaTypeCd", Nothing, "ExemptInfantFormulaIn", Nothing, "MedicalFoodIn", Nothing, "CashValueVoucherIn", Nothing,
            "MultiplierIssuanceNr", Nothing)
        Dim dp = Add(Of ModelDatset.DetailProductModelRow)(ds.DetailProductModel, "PCon_ID", pc.ID, "UPC", Nothing,
            "UnitofMeasureCd", Nothing, "PackageSize", Nothing, "BenefitQty", Nothing, "BenefitDescription", Nothing,
            "Quantity", Nothing, "ExcludeIn", Nothing, "StoredUPC", Nothing, "TypeCd", Nothing)
        Add(Of DataRow)(ds.UPCRebateRateModel, "DP_ID", dp.ID, "RebateRt", Nothing)
        Add(Of DataRow)(ds.FIRebateRateModel, "PCon_ID", pc.ID, "RebateRt", Nothing, "RebateInvoiceDc", Nothing,
            "EffectiveDt", Nothing, "EndDt", Nothing)
        Add(Of DataRow)(ds.ParticipantProfile, "MinAgeMoNr", Nothing, "MaxAgeMoNr", Nothing, "BFLevelCd", Nothing)
        ds.AcceptChanges()

        Dim e = New ModelRxConvertor().LoadDatasetIntoCollection(ds)

        Dim m = e.ModelRxList(0)
        Assert.False(m.FullChecksNr.HasValue Or m.Partial2ChecksNr.HasValue Or m.Partial1ChecksNr.HasValue Or
            m.FullFormulaChecksNr.HasValue Or m.Partial2FormulaChecksNr.HasValue Or m.Partial1FormulaChecksNr.HasValue)
        Dim mpc = m.ModProdContainerList(0)
        ' Some null string columns read back as String.Empty. UPC, StoredUPC, BenefitDescription
        ' and RebateInvoiceDc read back as Nothing instead.
        Assert.Equal(String.Empty, mpc.OddEvenCd)
        Assert.False(mpc.StartFINr.HasValue)
        Dim c = e.ProdContainerModelList(0)
        Assert.Equal(String.Empty, c.ContainerSizeCd)
        Assert.Equal(String.Empty, c.FormulaTypeCd)
        ' A null OPCon_ID reads as Guid.Empty with a value present, not as an empty Nullable.
        Assert.Equal(Guid.Empty, c.OPCon_ID.Value)
        Assert.False(c.PreparedSizeNr.HasValue Or c.OPCon_OptEquivalentRt.HasValue Or c.MaxOverridePriceAmt.HasValue Or
            c.MinOverridePriceAmt.HasValue Or c.ExemptInfantFormulaIn.HasValue Or c.MedicalFoodIn.HasValue Or
            c.CashValueVoucherIn.HasValue Or c.MultiplierIssuanceNr.HasValue)
        Dim d = c.DetailProductModelList(0)
        Assert.Null(d.UPC)
        Assert.Null(d.StoredUPC)
        Assert.Null(d.BenefitDescription)
        Assert.Equal(String.Empty, d.UnitofMeasureCd)
        Assert.Equal(String.Empty, d.TypeCd)
        Assert.False(d.PackageSize.HasValue Or d.BenefitQty.HasValue Or d.Quantity.HasValue Or d.ExcludeIn.HasValue)
        Assert.False(d.UPCRebateRateModelList(0).RebateRt.HasValue)
        Dim f = c.FIRebateRateModelList(0)
        Assert.Null(f.RebateInvoiceDc)
        Assert.False(f.RebateRt.HasValue Or f.EffectiveDt.HasValue Or f.EndDt.HasValue)
        Dim p = e.ParticipantProfileList(0)
        Assert.False(p.MinAgeMoNr.HasValue Or p.MaxAgeMoNr.HasValue)
        Assert.Equal(String.Empty, p.BFLevelCd)
    End Sub

    <Fact>
    Public Sub SaveWritesAddedModifiedAndDeletedRowsWithUtcStamps()
        Dim ds As New ModelDatset
        Dim rxOld = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx, "Name", "old")
        Dim rxDel = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx)
        ' These link and container rows belong to the ModelRx that the entity will delete.
        Dim delLink = Add(Of DataRow)(ds.ModRXPartProfile, "MRx_ID", rxDel.ID)
        Dim delCon = Add(Of DataRow)(ds.ModProdContainer, "MRx_ID", rxDel.ID)
        Dim ppOld = Add(Of ModelDatset.ParticipantProfileRow)(ds.ParticipantProfile, "Status", "old")
        Dim ppDel = Add(Of ModelDatset.ParticipantProfileRow)(ds.ParticipantProfile)
        ds.AcceptChanges()

        Dim e As New ModelDatsetEntity
        Dim changed = NewRx(rxOld.ID, "new")
        changed.isChanged = True
        Dim linkId = Guid.NewGuid()
        ' A child flagged new is added even though its parent is only flagged changed.
        changed.ModRXPartProfileList.Add(New ModRXPartProfile With {.ID = linkId, .MRx_ID = rxOld.ID, .isNew = True})
        Dim added = NewRx(Guid.NewGuid(), "N")
        added.isNew = True
        Dim conId = Guid.NewGuid()
        added.ModProdContainerList.Add(New ModProdContainer With {.ID = conId, .MRx_ID = added.ID, .OddEvenCd = "E", .isNew = True})
        e.ModelRxList.AddRange({changed, added})
        e.ModelRxDeletedList.Add(NewRx(rxDel.ID, "x"))
        Dim ppChanged = NewPP(ppOld.ID)
        ppChanged.Status = "new"
        ppChanged.isChanged = True
        Dim ppNew = NewPP(Guid.NewGuid())
        ppNew.isNew = True
        e.ParticipantProfileList.AddRange({ppChanged, ppNew})
        e.ParticipantProfileDeletedList.Add(NewPP(ppDel.ID))

        Call New ModelRxConvertor().LoadCollectionIntoDataset(ds, e)

        ' The changed row keeps InsertDt at T0 and gets a fresh ModifyDt.
        Assert.Equal(DataRowState.Modified, rxOld.RowState)
        Assert.Equal("new", rxOld.Name)
        Assert.Equal(T0, rxOld.InsertDt)
        AssertNow(rxOld.ModifyDt)
        Dim link = ds.ModRXPartProfile.FindByID(linkId)
        Assert.Equal(DataRowState.Added, link.RowState)
        AssertNow(link.InsertDt)
        Dim rxNew = ds.ModelRx.FindByID(added.ID)
        Assert.Equal(DataRowState.Added, rxNew.RowState)
        AssertNow(rxNew.InsertDt)
        AssertNow(rxNew.ModifyDt)
        Dim con = ds.ModProdContainer.FindByID(conId)
        Assert.Equal(DataRowState.Added, con.RowState)
        Assert.Equal("E", con.OddEvenCd)
        AssertNow(con.InsertDt)
        Assert.Equal(DataRowState.Deleted, rxDel.RowState)
        ' The deleted ModelRx's link and container rows are deleted along with it.
        Assert.Equal(DataRowState.Deleted, delLink.RowState)
        Assert.Equal(DataRowState.Deleted, delCon.RowState)
        Assert.Equal(DataRowState.Modified, ppOld.RowState)
        Assert.Equal("new", ppOld.Status)
        Assert.Equal(T0, ppOld.InsertDt)
        AssertNow(ppOld.ModifyDt)
        Dim ppRow = ds.ParticipantProfile.FindByID(ppNew.ID)
        Assert.Equal(DataRowState.Added, ppRow.RowState)
        AssertNow(ppRow.InsertDt)
        AssertNow(ppRow.ModifyDt)
        Assert.Equal(DataRowState.Deleted, ppDel.RowState)
    End Sub

    <Fact>
    Public Sub SaveStoresEmptyValuesAsNull()
        Dim ds As New ModelDatset
        Dim e As New ModelDatsetEntity
        Dim rx = NewRx(Guid.NewGuid(), "N")
        rx.isNew = True
        rx.ModProdContainerList.Add(New ModProdContainer With {.ID = Guid.NewGuid(), .MRx_ID = rx.ID, .OddEvenCd = "", .isNew = True})
        e.ModelRxList.Add(rx)
        Dim pp = NewPP(Guid.NewGuid())
        pp.BFLevelCd = ""
        pp.isNew = True
        e.ParticipantProfileList.Add(pp)

        Call New ModelRxConvertor().LoadCollectionIntoDataset(ds, e)

        Dim r = ds.ModelRx(0)
        ' NewRx sets none of the six check counts, so each of those columns must be DBNull. An
        ' empty OddEvenCd or BFLevelCd must be stored as DBNull too.
        Assert.True(r.IsFullChecksNrNull And r.IsPartial2ChecksNrNull And r.IsPartial1ChecksNrNull And
            r.IsFullFormulaChecksNrNull And r.IsPartial2FormulaChecksNrNull And r.IsPartial1FormulaChecksNrNull)
        Assert.True(ds.ModProdContainer(0).IsOddEvenCdNull And ds.ModProdContainer(0).IsStartFINrNull)
        Dim p = ds.ParticipantProfile(0)
        Assert.True(p.IsBFLevelCdNull And p.IsMinAgeMoNrNull And p.IsMaxAgeMoNrNull)
    End Sub

    <Fact>
    Public Sub SaveOverwritesNewItemsWhoseRowExistsAndSkipsChangedItemsWithNoRow()
        Dim ds As New ModelDatset
        Dim rxRow = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx, "Name", "old")
        Dim ppRow = Add(Of ModelDatset.ParticipantProfileRow)(ds.ParticipantProfile, "Status", "old")
        ds.AcceptChanges()
        Dim e As New ModelDatsetEntity
        ' This item is flagged new, but its ID already has a row. The row is overwritten and its
        ' InsertDt restamped, and no second row is added.
        Dim again = NewRx(rxRow.ID, "new")
        again.isNew = True
        ' This item is flagged changed, but its ID has no row. It is skipped, and so is its new
        ' child link, which leaves ModRXPartProfile empty.
        Dim lost = NewRx(Guid.NewGuid(), "lost")
        lost.isChanged = True
        lost.ModRXPartProfileList.Add(New ModRXPartProfile With {.ID = Guid.NewGuid(), .MRx_ID = lost.ID, .isNew = True})
        e.ModelRxList.AddRange({again, lost})
        Dim ppAgain = NewPP(ppRow.ID)
        ppAgain.Status = "new"
        ppAgain.isNew = True
        Dim ppLost = NewPP(Guid.NewGuid())
        ppLost.isChanged = True
        e.ParticipantProfileList.AddRange({ppAgain, ppLost})

        Call New ModelRxConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.Equal(rxRow, Assert.Single(ds.ModelRx))
        Assert.Equal(DataRowState.Modified, rxRow.RowState)
        Assert.Equal("new", rxRow.Name)
        AssertNow(rxRow.InsertDt)
        Assert.Empty(ds.ModRXPartProfile)
        Assert.Equal(ppRow, Assert.Single(ds.ParticipantProfile))
        Assert.Equal("new", ppRow.Status)
        AssertNow(ppRow.InsertDt)
    End Sub

    <Fact>
    Public Sub SaveDeletedListsRemoveChildRowsAndAddedRows()
        Dim ds As New ModelDatset
        Dim rxRow = Add(Of ModelDatset.ModelRxRow)(ds.ModelRx)
        Dim linkRow = Add(Of ModelDatset.ModRXPartProfileRow)(ds.ModRXPartProfile, "MRx_ID", rxRow.ID)
        Dim conRow = Add(Of ModelDatset.ModProdContainerRow)(ds.ModProdContainer, "MRx_ID", rxRow.ID)
        ds.AcceptChanges()
        Dim e As New ModelDatsetEntity
        ' Neither flag is set, so the ModelRx row stays Unchanged. Its child deleted lists and its
        ' new container are still applied.
        Dim kept = NewRx(rxRow.ID, "kept")
        kept.ModRXPartProfileDeletedList.Add(New ModRXPartProfile With {.ID = linkRow.ID})
        kept.ModProdContainerDeletedList.Add(New ModProdContainer With {.ID = conRow.ID})
        kept.ModProdContainerList.Add(New ModProdContainer With {.ID = Guid.NewGuid(), .MRx_ID = rxRow.ID, .isNew = True})
        Dim gone = NewRx(Guid.NewGuid(), "gone")
        gone.isNew = True
        e.ModelRxList.AddRange({kept, gone})
        ' gone is added and then deleted, so no row remains for it. The other deleted IDs,
        ' including the profile's, have no row and are ignored without error.
        e.ModelRxDeletedList.AddRange({gone, NewRx(Guid.NewGuid(), "no row")})
        e.ParticipantProfileDeletedList.Add(NewPP(Guid.NewGuid()))

        Call New ModelRxConvertor().LoadCollectionIntoDataset(ds, e)

        Assert.Equal(DataRowState.Unchanged, rxRow.RowState)
        Assert.Equal(DataRowState.Deleted, linkRow.RowState)
        Assert.Equal(DataRowState.Deleted, conRow.RowState)
        ' The new container sits at index 1 because the deleted container row stays in the table
        ' until AcceptChanges.
        Assert.Equal(DataRowState.Added, ds.ModProdContainer(1).RowState)
        Assert.Equal(rxRow, Assert.Single(ds.ModelRx))
        Assert.Empty(ds.ParticipantProfile)
    End Sub

End Class
