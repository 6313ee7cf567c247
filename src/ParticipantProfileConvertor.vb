' Converts participant profiles and each profile's ModRXPartProfile links between the typed
' ParticipantProfilesDataset and a ParticipantProfilesDatasetEntity, in both directions. Reading
' builds a fresh entity from every profile row, taking each profile's child link rows through
' GetModRXPartProfileRows. Writing walks the entity's profile list: it inserts new profiles,
' updates changed ones and then syncs their links. Only after that loop does it delete the rows
' named in the deleted list, removing link rows before their profile row. Both public methods
' leave the entity they worked on in Entity, and every private helper reads that same field.
Imports TALMEBEX.Services.FoodManagement.Datasets

Imports System.Data

Public Class ParticipantProfileConvertor
    ''' <summary>
    ''' This is the working entity shared by all the private helpers, and each public method
    ''' replaces it before doing any work. Two conversions running at once on one instance would
    ''' therefore overwrite each other's entity.
    ''' </summary>
    Private _entity As ParticipantProfilesDatasetEntity

    Public Overridable Property Entity() As ParticipantProfilesDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal Value As ParticipantProfilesDatasetEntity)
            _entity = Value
        End Set
    End Property

    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As ParticipantProfilesDataset) As ParticipantProfilesDatasetEntity
        ' A new entity is created on every call, so repeated calls never append to an earlier
        ' result. The entity previously held in Entity is dropped.
        _entity = New ParticipantProfilesDatasetEntity
        Dim tableParticipantProfile As ParticipantProfilesDataset.ParticipantProfileDataTable = thisDataset.ParticipantProfile
        LoadParticipantProfile(tableParticipantProfile)

        Return _entity
    End Function

    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As ParticipantProfilesDataset, ByVal entity As ParticipantProfilesDatasetEntity)
        ' The caller's entity is stored by reference. The helpers read and iterate its own lists
        ' directly.
        _entity = entity
        Dim tableParticipantProfile As ParticipantProfilesDataset.ParticipantProfileDataTable = thisDataset.ParticipantProfile
        LoadParticipantProfileList(tableParticipantProfile)
    End Sub

    Private Sub LoadParticipantProfile(ByVal tableParticipantProfile As ParticipantProfilesDataset.ParticipantProfileDataTable)
        Dim tableParticipantProfileRow As ParticipantProfilesDataset.ParticipantProfileRow
        ' Rows also yields rows marked Deleted, and reading the fields of a deleted row throws.
        ' The dataset passed in is therefore expected to hold no pending deletions.
        For Each tableParticipantProfileRow In tableParticipantProfile.Rows
            Dim ParticipantProfile As New ParticipantProfile()
            ParticipantProfile.ID = tableParticipantProfileRow.ID
            ParticipantProfile.ParticipantTypeCd = tableParticipantProfileRow.ParticipantTypeCd
            ParticipantProfile.SpecialDietIn = tableParticipantProfileRow.SpecialDietIn
            ParticipantProfile.MultiplesIn = tableParticipantProfileRow.MultiplesIn
            ' Generated typed-row getters throw on a DBNull cell, so each nullable column is
            ' tested with its Is...Null method first. Assigning Nothing leaves the nullable
            ' property without a value.
            If tableParticipantProfileRow.IsMinAgeMoNrNull Then
                ParticipantProfile.MinAgeMoNr = Nothing
            Else
                ParticipantProfile.MinAgeMoNr = tableParticipantProfileRow.MinAgeMoNr
            End If
            If tableParticipantProfileRow.IsMaxAgeMoNrNull Then
                ParticipantProfile.MaxAgeMoNr = Nothing
            Else
                ParticipantProfile.MaxAgeMoNr = tableParticipantProfileRow.MaxAgeMoNr
            End If
            ParticipantProfile.Status = tableParticipantProfileRow.Status
            ParticipantProfile.ModifyStfpID = tableParticipantProfileRow.ModifyStfpID
            ParticipantProfile.ModifyDt = tableParticipantProfileRow.ModifyDt
            ParticipantProfile.InsertStfpID = tableParticipantProfileRow.InsertStfpID
            ParticipantProfile.InsertDt = tableParticipantProfileRow.InsertDt
            ParticipantProfile.FoodPackageSwitchIn = tableParticipantProfileRow.FoodPackageSwitchIn
            ' A null BFLevelCd becomes String.Empty rather than Nothing. On the way back, an empty
            ' or Nothing value is written as a null cell. So a null cell survives a round trip,
            ' and a cell that held an empty string also comes back as null.
            If tableParticipantProfileRow.IsBFLevelCdNull Then
                ParticipantProfile.BFLevelCd = String.Empty
            Else
                ParticipantProfile.BFLevelCd = tableParticipantProfileRow.BFLevelCd
            End If
            ParticipantProfile.CombineAverageIn = tableParticipantProfileRow.CombineAverageIn
            If tableParticipantProfileRow.IsHasChangeFoodRuleNull Then
                ParticipantProfile.HasChangeFoodRule = Nothing
            Else
                ParticipantProfile.HasChangeFoodRule = tableParticipantProfileRow.HasChangeFoodRule
            End If

            ' Populate lookups
            LoadModRXPartProfile(tableParticipantProfileRow.GetModRXPartProfileRows(), ParticipantProfile.ModRXPartProfileList)
            ' The profile's links are added to its ModRXPartProfileList before the profile joins
            ' the entity. This relies on a new ParticipantProfile already holding a list to add
            ' to.
            _entity.ParticipantProfileList.Add(ParticipantProfile)
        Next
    End Sub

    ''' <summary>
    ''' Copies every field of the profile onto the row, including ID, and stamps the audit dates
    ''' from DateTime.UtcNow: ModifyDt when the profile is new or changed, InsertDt only when it is
    ''' new. For example, a loaded profile that was edited (isChanged true, isNew false) keeps its
    ''' stored InsertDt but gets the current UTC time as ModifyDt.
    ''' </summary>
    Private Sub UpdatetableParticipantProfileRow(ByVal row As ParticipantProfilesDataset.ParticipantProfileRow, ByVal obj As ParticipantProfile)
        row.ID = obj.ID
        row.ParticipantTypeCd = obj.ParticipantTypeCd
        row.SpecialDietIn = obj.SpecialDietIn
        row.MultiplesIn = obj.MultiplesIn
        ' A nullable value that has no value is written with the row's Set...Null method, because
        ' the typed setter accepts only the non-null type.
        If obj.MinAgeMoNr.HasValue Then
            row.MinAgeMoNr = obj.MinAgeMoNr.Value
        Else
            row.SetMinAgeMoNrNull()
        End If
        If obj.MaxAgeMoNr.HasValue Then
            row.MaxAgeMoNr = obj.MaxAgeMoNr.Value
        Else
            row.SetMaxAgeMoNrNull()
        End If
        row.Status = obj.Status
        row.ModifyStfpID = obj.ModifyStfpID
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.FoodPackageSwitchIn = obj.FoodPackageSwitchIn
        If String.IsNullOrEmpty(obj.BFLevelCd) = False Then
            row.BFLevelCd = obj.BFLevelCd
        Else
            row.SetBFLevelCdNull()
        End If
        row.CombineAverageIn = obj.CombineAverageIn
        If obj.HasChangeFoodRule.HasValue Then
            row.HasChangeFoodRule = obj.HasChangeFoodRule.Value
        Else
            row.SetHasChangeFoodRuleNull()
        End If

    End Sub

    ''' <summary>
    ''' Matches each profile in the given list to its row by ID; a profile with no row is skipped.
    ''' The profile's link rows are deleted before the profile row itself. DataRow.Delete removes an
    ''' Added row outright and marks any other row Deleted for a later update.
    ''' </summary>
    Private Sub DeletetableParticipantProfileRow(ByVal ParticipantProfileList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ParticipantProfile), ByVal tableParticipantProfile As ParticipantProfilesDataset.ParticipantProfileDataTable)
        Dim ParticipantProfile As ParticipantProfile
        For Each ParticipantProfile In ParticipantProfileList
            Dim tableParticipantProfileRow As ParticipantProfilesDataset.ParticipantProfileRow = _
                      tableParticipantProfile.FindByID(ParticipantProfile.ID)
            If tableParticipantProfileRow IsNot Nothing Then
                DeletetableModRXPartProfileRow(tableParticipantProfileRow.GetModRXPartProfileRows())
                tableParticipantProfileRow.Delete()
            End If
        Next
    End Sub
    Private Sub DeletetableParticipantProfileRow(ByVal rows() As ParticipantProfilesDataset.ParticipantProfileRow)
        Dim ParticipantProfile As ParticipantProfilesDataset.ParticipantProfileRow
        For Each ParticipantProfile In rows
            DeletetableModRXPartProfileRow(ParticipantProfile.GetModRXPartProfileRows())
            ParticipantProfile.Delete()
        Next

    End Sub

    Private Sub LoadParticipantProfileList(ByVal tableParticipantProfile As ParticipantProfilesDataset.ParticipantProfileDataTable)
        Dim ParticipantProfile As ParticipantProfile
        For Each ParticipantProfile In _entity.ParticipantProfileList
            ' A new profile whose ID already has a row updates that row rather than adding a
            ' second one. Sending the same new profile twice therefore does not collide on the ID
            ' key.
            If ParticipantProfile.isNew = True Then
                Dim tableParticipantProfileRow As ParticipantProfilesDataset.ParticipantProfileRow = tableParticipantProfile.FindByID(ParticipantProfile.ID)
                If tableParticipantProfileRow Is Nothing Then
                    ' The row is filled before AddParticipantProfileRow, so its ID and other
                    ' columns are already set when it joins the table and the table's constraints
                    ' are checked.
                    tableParticipantProfileRow = CType(tableParticipantProfile.NewRow, ParticipantProfilesDataset.ParticipantProfileRow)
                    UpdatetableParticipantProfileRow(tableParticipantProfileRow, ParticipantProfile)
                    tableParticipantProfile.AddParticipantProfileRow(tableParticipantProfileRow)
                Else
                    UpdatetableParticipantProfileRow(tableParticipantProfileRow, ParticipantProfile)
                End If
            ElseIf ParticipantProfile.isChanged = True Then
                ' A changed profile with no matching row is skipped without error. A profile that
                ' is neither new nor changed never has its row touched.
                Dim tableParticipantProfileRow As ParticipantProfilesDataset.ParticipantProfileRow = tableParticipantProfile.FindByID(ParticipantProfile.ID)
                If tableParticipantProfileRow IsNot Nothing Then
                    UpdatetableParticipantProfileRow(tableParticipantProfileRow, ParticipantProfile)

                End If

            End If
            ' Links are synced for every profile that has a row by this point, unchanged profiles
            ' included, so link edits under an unchanged profile still reach the dataset. The link
            ' table is reached through the profile table's DataSet.
            If tableParticipantProfile.FindByID(ParticipantProfile.ID) IsNot Nothing Then
                Dim tableModRXPartProfile As ParticipantProfilesDataset.ModRXPartProfileDataTable = CType(tableParticipantProfile.DataSet, ParticipantProfilesDataset).ModRXPartProfile
                LoadModRXPartProfileList(ParticipantProfile.ModRXPartProfileList, ParticipantProfile.ModRXPartProfileDeletedList, tableModRXPartProfile)
            End If
        Next
        ' Deletions run only after every insert and update. A profile that is marked new and also
        ' sits in the deleted list gets its row added in the loop and then deleted here.
        DeletetableParticipantProfileRow(_entity.ParticipantProfileDeletedList, tableParticipantProfile)

    End Sub

    ''' <summary>
    ''' Copies the six link fields into a new ModRXPartProfile. Links carry only insert audit
    ''' fields; none of them is a modify stamp.
    ''' </summary>
    Private Sub LoadModRXPartProfile(ByVal rows() As ParticipantProfilesDataset.ModRXPartProfileRow, ByVal ModRXPartProfileList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile))
        For Each ModRXPartProfileRow As ParticipantProfilesDataset.ModRXPartProfileRow In rows
            Dim ModRXPartProfile As New ModRXPartProfile()
            ModRXPartProfile.ID = ModRXPartProfileRow.ID
            ModRXPartProfile.MRx_ID = ModRXPartProfileRow.MRx_ID
            ModRXPartProfile.PPro_ID = ModRXPartProfileRow.PPro_ID
            ModRXPartProfile.DefaultModelIn = ModRXPartProfileRow.DefaultModelIn
            ModRXPartProfile.InsertStfpID = ModRXPartProfileRow.InsertStfpID
            ModRXPartProfile.InsertDt = ModRXPartProfileRow.InsertDt
            ModRXPartProfileList.Add(ModRXPartProfile)
        Next
    End Sub

    ''' <summary>
    ''' InsertDt is stamped with DateTime.UtcNow only for a new link; any other link keeps the
    ''' InsertDt it carries. There is no modify stamp to update.
    ''' </summary>
    Private Sub UpdatetableModRXPartProfileRow(ByVal row As ParticipantProfilesDataset.ModRXPartProfileRow, ByVal obj As ModRXPartProfile)
        row.ID = obj.ID
        row.MRx_ID = obj.MRx_ID
        row.PPro_ID = obj.PPro_ID
        row.DefaultModelIn = obj.DefaultModelIn
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
    End Sub

    Private Sub DeletetableModRXPartProfileRow(ByVal ModRXPartProfileList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile), ByVal tableModRXPartProfile As ParticipantProfilesDataset.ModRXPartProfileDataTable)
        Dim ModRXPartProfile As ModRXPartProfile
        ' If turns an unset list into an empty one, so a deleted list that is Nothing deletes no
        ' rows.
        For Each ModRXPartProfile In If(ModRXPartProfileList, New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile))
            Dim tableModRXPartProfileRow As ParticipantProfilesDataset.ModRXPartProfileRow = _
                      tableModRXPartProfile.FindByID(ModRXPartProfile.ID)
            If tableModRXPartProfileRow IsNot Nothing Then
                tableModRXPartProfileRow.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes every row passed in without checking IDs. It is used for a profile's own child rows
    ''' just before that profile's row is deleted.
    ''' </summary>
    Private Sub DeletetableModRXPartProfileRow(ByVal rows() As ParticipantProfilesDataset.ModRXPartProfileRow)
        Dim ModRXPartProfile As ParticipantProfilesDataset.ModRXPartProfileRow
        For Each ModRXPartProfile In rows
            ModRXPartProfile.Delete()
        Next

    End Sub

    ''' <summary>
    ''' Applies the same new, changed and deleted rules as for profiles, limited to one profile's
    ''' links. Deleted links with no matching row are skipped, and so is a link or deleted list
    ''' left unset, as deserialization leaves it when the sender omits it.
    ''' </summary>
    Private Sub LoadModRXPartProfileList(ByVal ModRXPartProfileList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile), ByVal ModRXPartProfileDeletedList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile), ByVal tableModRXPartProfile As ParticipantProfilesDataset.ModRXPartProfileDataTable)
        Dim ModRXPartProfile As ModRXPartProfile
        For Each ModRXPartProfile In If(ModRXPartProfileList, New TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of ModRXPartProfile))
            If ModRXPartProfile.isNew = True Then
                ' FindByID searches the whole link table, not only this profile's links. A link
                ' whose ID matches a row under another profile therefore overwrites that row,
                ' including its PPro_ID.
                Dim tableModRXPartProfileRow As ParticipantProfilesDataset.ModRXPartProfileRow = tableModRXPartProfile.FindByID(ModRXPartProfile.ID)
                If tableModRXPartProfileRow Is Nothing Then
                    tableModRXPartProfileRow = CType(tableModRXPartProfile.NewRow, ParticipantProfilesDataset.ModRXPartProfileRow)
                    UpdatetableModRXPartProfileRow(tableModRXPartProfileRow, ModRXPartProfile)
                    tableModRXPartProfile.AddModRXPartProfileRow(tableModRXPartProfileRow)
                Else
                    UpdatetableModRXPartProfileRow(tableModRXPartProfileRow, ModRXPartProfile)
                End If
            ElseIf ModRXPartProfile.isChanged = True Then
                Dim tableModRXPartProfileRow As ParticipantProfilesDataset.ModRXPartProfileRow = tableModRXPartProfile.FindByID(ModRXPartProfile.ID)
                If tableModRXPartProfileRow IsNot Nothing Then
                    UpdatetableModRXPartProfileRow(tableModRXPartProfileRow, ModRXPartProfile)

                End If

            End If
        Next
        ' As with profiles, link deletions run only after all link inserts and updates for this
        ' profile.
        DeletetableModRXPartProfileRow(ModRXPartProfileDeletedList, tableModRXPartProfile)

    End Sub


End Class
