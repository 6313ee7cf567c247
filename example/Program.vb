' Reads participant profiles from a typed DataSet, changes the entity as a caller would, and
' writes the changes back into the DataSet's rows.
Module Program

    Sub Main()
        Dim ds As New ParticipantProfilesDataset()
        Dim infant = ds.ParticipantProfile.AddParticipantProfileRow(Guid.NewGuid(), "I", False, False, 0, 11, "A",
            Guid.NewGuid(), New DateTime(2024, 1, 1), Guid.NewGuid(), New DateTime(2024, 1, 1), False, "EX", False, False)
        ds.ParticipantProfile.AddParticipantProfileRow(Guid.NewGuid(), "C", False, False, 12, 59, "A",
            Guid.NewGuid(), New DateTime(2024, 1, 1), Guid.NewGuid(), New DateTime(2024, 1, 1), False, "NB", True, False)
        ds.ModRXPartProfile.AddModRXPartProfileRow(Guid.NewGuid(), Guid.NewGuid(), infant, True, Guid.NewGuid(), New DateTime(2024, 1, 1))
        ' Accepting here leaves every row Unchanged, so the row states printed at the end show
        ' only what the write-back did.
        ds.AcceptChanges()

        Dim convertor As New ParticipantProfileConvertor()
        Dim entity = convertor.LoadDatasetIntoCollection(ds)
        For Each profile In entity.ParticipantProfileList
            Console.WriteLine("read {0} ages {1}-{2}, {3} model link(s)", profile.ParticipantTypeCd, profile.MinAgeMoNr, profile.MaxAgeMoNr, profile.ModRXPartProfileList.Count)
        Next

        ' Index 1 is the second profile read; the isChanged flag set below, not the Status edit
        ' itself, is what the convertor reads to update its row.
        Dim changed = entity.ParticipantProfileList(1)
        changed.Status = "I"
        changed.isChanged = True
        ' The final loop prints "(null)" for this row if the save stored its empty BFLevelCd as a
        ' null column.
        entity.ParticipantProfileList.Add(New ParticipantProfile With {.ID = Guid.NewGuid(), .ParticipantTypeCd = "W",
            .Status = "A", .MinAgeMoNr = 0, .MaxAgeMoNr = 255, .BFLevelCd = "", .isNew = True})
        convertor.LoadCollectionIntoDataset(ds, entity)

        For Each row As ParticipantProfilesDataset.ParticipantProfileRow In ds.ParticipantProfile.Rows
            ' RowState prints Unchanged, Modified or Added for each row.
            Console.WriteLine("{0,-9} {1} status {2} BFLevelCd {3} modified {4:u}", row.RowState, row.ParticipantTypeCd, row.Status,
                If(row.IsBFLevelCdNull(), "(null)", row.BFLevelCd), row.ModifyDt)
        Next
    End Sub

End Module
