''' <summary>
''' Tests ParticipantProfileConvertor in both directions over a ParticipantProfilesDataset that
''' holds profile rows and their ModRXPartProfile link rows. The read test checks that
''' LoadDatasetIntoCollection keeps row order, maps null columns to Nothing or an empty string, and
''' nests each link under its own profile. The save tests first load the dataset, then edit the
''' isNew and isChanged flags and the deleted lists. They then call LoadCollectionIntoDataset on the
''' same dataset and check row states, column values and UTC stamps. All helpers write one fixed
''' Stamp, so a preserved insert time can be told apart from a fresh one.
''' </summary>
Public Class ParticipantProfileConvertorTests

    ''' <summary>
    ''' Fixed time written to every InsertDt and ModifyDt by the helpers; a column still equal to it
    ''' after a save was left alone, while a new stamp falls between the test's UTC start time and
    ''' UtcNow.
    ''' </summary>
    Private Shared ReadOnly Stamp As New DateTime(2020, 1, 2, 3, 4, 5)

    ''' <summary>
    ''' Sets every column the tests don't vary, and leaves MinAgeMoNr, MaxAgeMoNr and
    ''' HasChangeFoodRule null for callers to fill.
    ''' </summary>
    Private Shared Function AddProfile(ds As ParticipantProfilesDataset, id As Guid, bfLevel As String) As ParticipantProfilesDataset.ParticipantProfileRow
        Dim row = ds.ParticipantProfile.NewParticipantProfileRow()
        row.ID = id
        row.ParticipantTypeCd = "I"
        row.SpecialDietIn = False
        row.MultiplesIn = True
        row.Status = "A"
        row.ModifyStfpID = Guid.NewGuid()
        row.ModifyDt = Stamp
        row.InsertStfpID = Guid.NewGuid()
        row.InsertDt = Stamp
        row.FoodPackageSwitchIn = True
        ' Passing Nothing leaves BFLevelCd null, so the null read path for a code column gets
        ' exercised.
        If bfLevel IsNot Nothing Then row.BFLevelCd = bfLevel
        row.CombineAverageIn = False
        ds.ParticipantProfile.AddParticipantProfileRow(row)
        Return row
    End Function

    Private Shared Function AddLink(ds As ParticipantProfilesDataset, id As Guid, profileID As Guid) As ParticipantProfilesDataset.ModRXPartProfileRow
        ' The typed overload takes the parent row found by ID, which ties the link to its profile
        ' so GetModRXPartProfileRows returns it; DefaultModelIn is True and InsertDt is Stamp.
        Return ds.ModRXPartProfile.AddModRXPartProfileRow(id, Guid.NewGuid(), ds.ParticipantProfile.FindByID(profileID), True, Guid.NewGuid(), Stamp)
    End Function

    ''' <summary>
    ''' Builds an entity-side link with no row behind it and no flags; callers set isNew or
    ''' isChanged to choose what the save does with it.
    ''' </summary>
    Private Shared Function Link(id As Guid, profileID As Guid) As ModRXPartProfile
        Return New ModRXPartProfile With {.ID = id, .MRx_ID = Guid.NewGuid(), .PPro_ID = profileID, .InsertDt = Stamp}
    End Function

    ''' <summary>
    ''' The first profile keeps its optional columns null and the second sets them and owns the only
    ''' link, so one read shows both the null mapping and that links stay with their own profile.
    ''' </summary>
    <Fact>
    Public Sub ReadGivesProfilesWithNullableColumnsAndTheirOwnLinks()
        Dim ds As New ParticipantProfilesDataset()
        Dim first = AddProfile(ds, Guid.NewGuid(), Nothing)
        Dim second = AddProfile(ds, Guid.NewGuid(), "EX")
        second.MinAgeMoNr = 6
        second.MaxAgeMoNr = 12
        second.HasChangeFoodRule = False
        Dim link = AddLink(ds, Guid.NewGuid(), second.ID)

        Dim entity = New ParticipantProfileConvertor().LoadDatasetIntoCollection(ds)

        Assert.Equal(2, entity.ParticipantProfileList.Count)
        Dim p1 = entity.ParticipantProfileList(0)
        Assert.Equal(first.ID, p1.ID)
        ' Null byte and Boolean columns read as Nothing, but a null BFLevelCd reads as
        ' String.Empty.
        Assert.Null(p1.MinAgeMoNr)
        Assert.Null(p1.MaxAgeMoNr)
        Assert.Null(p1.HasChangeFoodRule)
        Assert.Equal(String.Empty, p1.BFLevelCd)
        Assert.Empty(p1.ModRXPartProfileList)
        Assert.True(p1.MultiplesIn)
        Assert.Equal(Stamp, p1.InsertDt)
        Dim p2 = entity.ParticipantProfileList(1)
        Assert.Equal(CType(6, Byte?), p2.MinAgeMoNr)
        Assert.Equal(CType(12, Byte?), p2.MaxAgeMoNr)
        ' A stored False, which must stay distinct from the Nothing read for the first profile.
        Assert.Equal(False, p2.HasChangeFoodRule)
        Assert.Equal("EX", p2.BFLevelCd)
        Dim loaded = Assert.Single(p2.ModRXPartProfileList)
        Assert.Equal(link.ID, loaded.ID)
        Assert.Equal(link.MRx_ID, loaded.MRx_ID)
        Assert.Equal(second.ID, loaded.PPro_ID)
        Assert.True(loaded.DefaultModelIn)
    End Sub

    <Fact>
    Public Sub SaveAddsNewChangesChangedAndDeletesDeletedWithTheirLinks()
        Dim ds As New ParticipantProfilesDataset()
        Dim changedRow = AddProfile(ds, Guid.NewGuid(), "EX")
        changedRow.MinAgeMoNr = 3
        changedRow.HasChangeFoodRule = False
        Dim deletedRow = AddProfile(ds, Guid.NewGuid(), Nothing)
        Dim deletedLink = AddLink(ds, Guid.NewGuid(), deletedRow.ID)
        ' AcceptChanges makes the seeded rows Unchanged, so any Modified or Deleted state
        ' afterwards comes from the save; deleting a row still in the Added state would detach it
        ' rather than mark it Deleted.
        ds.AcceptChanges()
        Dim convertor As New ParticipantProfileConvertor()
        Dim entity = convertor.LoadDatasetIntoCollection(ds)
        Dim changed = entity.ParticipantProfileList(0)
        changed.isChanged = True
        changed.Status = "I"
        ' Clearing the code to String.Empty and the nullables to Nothing is expected to write
        ' nulls, the reverse of the read mapping.
        changed.BFLevelCd = String.Empty
        changed.MinAgeMoNr = Nothing
        changed.HasChangeFoodRule = Nothing
        Dim deleted = entity.ParticipantProfileList(1)
        entity.ParticipantProfileList.Remove(deleted)
        ' Moving the entity from the live list to the deleted list is what requests the row
        ' deletion.
        entity.ParticipantProfileDeletedList.Add(deleted)
        Dim added As New ParticipantProfile With {.ID = Guid.NewGuid(), .ParticipantTypeCd = "C", .Status = "A", .MinAgeMoNr = 12, .BFLevelCd = "PB", .HasChangeFoodRule = True, .isNew = True}
        Dim newLink = Link(Guid.NewGuid(), added.ID)
        newLink.isNew = True
        added.ModRXPartProfileList.Add(newLink)
        entity.ParticipantProfileList.Add(added)
        Dim before = DateTime.UtcNow

        convertor.LoadCollectionIntoDataset(ds, entity)

        Assert.Same(entity, convertor.Entity)
        Assert.Equal(DataRowState.Modified, changedRow.RowState)
        Assert.Equal("I", changedRow.Status)
        Assert.True(changedRow.IsBFLevelCdNull())
        Assert.True(changedRow.IsMinAgeMoNrNull())
        Assert.True(changedRow.IsHasChangeFoodRuleNull())
        Assert.InRange(changedRow.ModifyDt, before, DateTime.UtcNow)
        ' An update refreshes ModifyDt but keeps the original InsertDt.
        Assert.Equal(Stamp, changedRow.InsertDt)
        Dim addedRow = ds.ParticipantProfile.FindByID(added.ID)
        Assert.Equal(DataRowState.Added, addedRow.RowState)
        Assert.Equal(CByte(12), addedRow.MinAgeMoNr)
        Assert.Equal("PB", addedRow.BFLevelCd)
        Assert.True(addedRow.HasChangeFoodRule)
        Assert.InRange(addedRow.InsertDt, before, DateTime.UtcNow)
        Assert.InRange(addedRow.ModifyDt, before, DateTime.UtcNow)
        Dim addedLink = Assert.Single(addedRow.GetModRXPartProfileRows())
        Assert.Equal(DataRowState.Added, addedLink.RowState)
        Assert.InRange(addedLink.InsertDt, before, DateTime.UtcNow)
        ' The deleted profile's link row ends up Deleted as well.
        Assert.Equal(DataRowState.Deleted, deletedRow.RowState)
        Assert.Equal(DataRowState.Deleted, deletedLink.RowState)
    End Sub

    ''' <summary>
    ''' Covers isChanged on an ID with no row, and isNew on an ID that already has one.
    ''' </summary>
    <Fact>
    Public Sub SaveSkipsAChangedProfileWithNoRowAndOverwritesANewProfileWhoseRowExists()
        Dim ds As New ParticipantProfilesDataset()
        Dim existing = AddProfile(ds, Guid.NewGuid(), "EX")
        ds.AcceptChanges()
        Dim entity As New ParticipantProfilesDatasetEntity()
        Dim missing As New ParticipantProfile With {.ID = Guid.NewGuid(), .Status = "A", .isChanged = True}
        missing.ModRXPartProfileList.Add(New ModRXPartProfile With {.ID = Guid.NewGuid(), .isNew = True})
        entity.ParticipantProfileList.Add(missing)
        ' Null link lists on this profile must not stop the save.
        entity.ParticipantProfileList.Add(New ParticipantProfile With {.ID = existing.ID, .ParticipantTypeCd = "W", .Status = "A", .isNew = True,
            .ModRXPartProfileList = Nothing, .ModRXPartProfileDeletedList = Nothing})

        Call New ParticipantProfileConvertor().LoadCollectionIntoDataset(ds, entity)

        Assert.Null(ds.ParticipantProfile.FindByID(missing.ID))
        ' The missing profile gets no row, and its new link is dropped with it.
        Assert.Empty(ds.ModRXPartProfile.Rows)
        Assert.Equal(1, ds.ParticipantProfile.Rows.Count)
        ' The isNew profile is written over the existing row instead of adding a second one, hence
        ' Modified rather than Added.
        Assert.Equal(DataRowState.Modified, existing.RowState)
        Assert.Equal("W", existing.ParticipantTypeCd)
    End Sub

    ''' <summary>
    ''' A profile with neither flag keeps its row untouched, yet the save still processes its link
    ''' lists.
    ''' </summary>
    <Fact>
    Public Sub SaveWritesTheLinksOfAnUnflaggedProfileAndLeavesItsRow()
        Dim ds As New ParticipantProfilesDataset()
        Dim profileRow = AddProfile(ds, Guid.NewGuid(), "EX")
        Dim changedLink = AddLink(ds, Guid.NewGuid(), profileRow.ID)
        Dim deletedLink = AddLink(ds, Guid.NewGuid(), profileRow.ID)
        ds.AcceptChanges()
        Dim convertor As New ParticipantProfileConvertor()
        Dim entity = convertor.LoadDatasetIntoCollection(ds)
        Dim profile = entity.ParticipantProfileList(0)
        Dim changed = profile.ModRXPartProfileList.First(Function(l) l.ID = changedLink.ID)
        changed.isChanged = True
        changed.DefaultModelIn = False
        Dim deleted = profile.ModRXPartProfileList.First(Function(l) l.ID = deletedLink.ID)
        ' The link also stays in ModRXPartProfileList; its presence in the deleted list is enough
        ' to delete its row.
        profile.ModRXPartProfileDeletedList.Add(deleted)
        Dim missing = Link(Guid.NewGuid(), profile.ID)
        ' Flagged as changed but with no row, so the save skips it rather than adding it.
        missing.isChanged = True
        profile.ModRXPartProfileList.Add(missing)

        convertor.LoadCollectionIntoDataset(ds, entity)

        Assert.Equal(DataRowState.Unchanged, profileRow.RowState)
        Assert.Equal(DataRowState.Modified, changedLink.RowState)
        Assert.False(changedLink.DefaultModelIn)
        Assert.Equal(Stamp, changedLink.InsertDt)
        Assert.Equal(DataRowState.Deleted, deletedLink.RowState)
        Assert.Null(ds.ModRXPartProfile.FindByID(missing.ID))
    End Sub

End Class
