' Converts between the typed ModelDatset and a ModelDatsetEntity object graph, in both directions.
' LoadDatasetIntoCollection builds a new entity. It walks each top-level table and follows the
' dataset's child-row accessors to copy nested rows into the owning object's lists, turning
' database nulls into Nothing, String.Empty or Guid.Empty. LoadCollectionIntoDataset walks the
' ModelRx and ParticipantProfile lists. For each object it adds a row if the object is new,
' rewrites the row if it changed, and syncs the child lists under each parent that has a row. It
' then marks deleted the rows of objects held in the deleted lists. Both directions share the
' _entity field, which the private loaders read.
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports WIC = TALMEBEX.Services.FoodManagement.BusinessObjects

''' <summary>
''' Holds no dataset of its own. Each public call is handed the dataset, and the entity it worked on
''' stays in _entity, where Entity can read it afterwards.
''' </summary>
Public Class ModelRxConvertor
    
    ''' <summary>
    ''' The entity that every private loader reads from or appends to. Each public conversion call
    ''' replaces it first, so the private methods only give correct results after one of those calls
    ''' has set it.
    ''' </summary>
    Private _entity As ModelDatsetEntity
    ''' <summary>
    ''' Overridable accessor for the entity from the most recent conversion; assigning it does not
    ''' by itself copy anything to or from a dataset.
    ''' </summary>
    Public Overridable Property Entity() As ModelDatsetEntity
        Get
            Return _entity
        End Get
        Set(ByVal value As ModelDatsetEntity)
            _entity = value
        End Set
    End Property
    
    ''' <summary>
    ''' Always starts from a new ModelDatsetEntity, so objects from an earlier call are never merged
    ''' into the result. Each top-level table is read in turn and its rows are appended to the
    ''' matching list; a table with no rows contributes no objects.
    ''' </summary>
    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset) As ModelDatsetEntity
        _entity = New ModelDatsetEntity
        '-- First load all the data
        '-- ModelRx table
        Dim tableModelRx As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxDataTable = thisDataset.ModelRx
        ' Also pulls each ModelRx row's ModRXPartProfile and ModProdContainer child rows through
        ' the dataset relations, so those two tables are never scanned on their own here and an
        ' unrelated child row is not read.
        LoadModelRx(tableModelRx)
        '-- ProdContainerModel table
        Dim tableProdContainerModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ProdContainerModelDataTable = thisDataset.ProdContainerModel
        ' Loads product containers with their rebate-rate and detail-product children, plus each
        ' detail product's UPC rebate rates, three table levels in all.
        LoadProdContainerModel(tableProdContainerModel)
        '-- ParticipantProfile table
        Dim tableParticipantProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileDataTable = thisDataset.ParticipantProfile
        ' Participant profiles are read last as a flat list; no child tables hang off them in this
        ' class.
        LoadParticipantProfile(tableParticipantProfile)

        '-- Return the entity
        Return _entity
    End Function
    
    ''' <summary>
    ''' Write-back path: the given entity becomes _entity, then its state is pushed into the
    ''' dataset's rows. Rows are only added, rewritten or marked deleted in place. Nothing here
    ''' calls AcceptChanges or talks to a database, so the rows keep their Added, Modified or
    ''' Deleted state for whatever reads the dataset next.
    ''' </summary>
    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset, ByVal entity As ModelDatsetEntity)
        _entity = entity

        '-- First load all the List sets
        '-- ModelRx table
        Dim tableModelRx As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxDataTable = thisDataset.ModelRx
        ' The ModelRx pass also syncs each object's ModRXPartProfile and ModProdContainer lists
        ' from inside LoadModelRxList, so those tables need no separate step here.
        LoadModelRxList(tableModelRx)
        '-- ParticipantProfile table
        Dim tableParticipantProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileDataTable = thisDataset.ParticipantProfile
        ' Profiles are synced as a single flat list with their own deleted list.
        LoadParticipantProfileList(tableParticipantProfile)

    End Sub
    
    ''' <summary>
    ''' Builds one WIC.ModelRx per row in the table, fills its two child lists from the related
    ''' rows, then appends it to _entity.ModelRxList.
    ''' </summary>
    Private Sub LoadModelRx(ByVal tableModelRx As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxDataTable)

        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow In tableModelRx.Rows

            Dim objModelRx As New WIC.ModelRx
            objModelRx.ID = row.ID
            objModelRx.Name = row.Name
            ' Nullable count columns become Nothing when the stored value is null. Reading a null
            ' column straight through a typed row property would throw, and the empty value lets
            ' UpdatetableModelRxRow write the null back later instead of a zero.
            If row.IsFullChecksNrNull Then
                objModelRx.FullChecksNr = Nothing
            Else
                objModelRx.FullChecksNr = row.FullChecksNr
            End If
            If row.IsPartial2ChecksNrNull Then
                objModelRx.Partial2ChecksNr = Nothing
            Else
                objModelRx.Partial2ChecksNr = row.Partial2ChecksNr
            End If
            If row.IsPartial1ChecksNrNull Then
                objModelRx.Partial1ChecksNr = Nothing
            Else
                objModelRx.Partial1ChecksNr = row.Partial1ChecksNr
            End If
            ' Columns copied without an Is...Null check must hold a value on every row, otherwise
            ' the typed accessor throws while loading.
            objModelRx.DisplaySeqNr = row.DisplaySeqNr
            objModelRx.InsertStfpID = row.InsertStfpID
            objModelRx.InsertDt = row.InsertDt
            objModelRx.ModifyStfpID = row.ModifyStfpID
            objModelRx.ModifyDt = row.ModifyDt
            If row.IsFullFormulaChecksNrNull Then
                objModelRx.FullFormulaChecksNr = Nothing
            Else
                objModelRx.FullFormulaChecksNr = row.FullFormulaChecksNr
            End If
            If row.IsPartial2FormulaChecksNrNull Then
                objModelRx.Partial2FormulaChecksNr = Nothing
            Else
                objModelRx.Partial2FormulaChecksNr = row.Partial2FormulaChecksNr
            End If
            If row.IsPartial1FormulaChecksNrNull Then
                objModelRx.Partial1FormulaChecksNr = Nothing
            Else
                objModelRx.Partial1FormulaChecksNr = row.Partial1FormulaChecksNr
            End If
            objModelRx.EffectiveDt = row.EffectiveDt
            objModelRx.EndDt = row.EndDt

            ' Children come only from this row's related rows, so each child object ends up in the
            ' list of exactly the ModelRx it is related to in the dataset.
            LoadModRXPartProfile(row.GetModRXPartProfileRows(), objModelRx.ModRXPartProfileList)
            LoadModProdContainer(row.GetModProdContainerRows(), objModelRx.ModProdContainerList)
            _entity.ModelRxList.Add(objModelRx)

        Next

    End Sub

    ''' <summary>
    ''' Copies every field of the object onto a row and serves both a freshly created row and an
    ''' existing one. Nullable fields with no value become column nulls through the generated
    ''' Set...Null methods rather than default numbers.
    ''' </summary>
    Private Sub UpdatetableModelRxRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow, ByVal obj As ModelRx)
        
        row.ID = obj.ID
        row.Name = obj.Name
        ' Example: a FullChecksNr with no value calls SetFullChecksNrNull, so a column that was
        ' null when loaded is still null after saving instead of becoming 0.
        If obj.FullChecksNr.HasValue() Then
            row.FullChecksNr = obj.FullChecksNr
        Else
            row.SetFullChecksNrNull()
        End If
        If obj.Partial2ChecksNr.HasValue() Then
            row.Partial2ChecksNr = obj.Partial2ChecksNr
        Else
            row.SetPartial2ChecksNrNull()
        End If
        If obj.Partial1ChecksNr.HasValue() Then
            row.Partial1ChecksNr = obj.Partial1ChecksNr
        Else
            row.SetPartial1ChecksNrNull()
        End If
        row.DisplaySeqNr = obj.DisplaySeqNr
        row.InsertStfpID = obj.InsertStfpID
        ' InsertDt gets the current UTC time only for new objects; an existing object's InsertDt
        ' is copied back, so the original insert time survives edits.
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.ModifyStfpID = obj.ModifyStfpID
        ' ModifyDt is restamped when the object is new or changed. Example: an object loaded with
        ' InsertDt and ModifyDt both equal to T and then edited has isChanged true and isNew
        ' false, so InsertDt stays T while ModifyDt becomes the current UTC time. An untouched
        ' object keeps T for both.
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        If obj.FullFormulaChecksNr.HasValue() Then
            row.FullFormulaChecksNr = obj.FullFormulaChecksNr
        Else
            row.SetFullFormulaChecksNrNull()
        End If
        If obj.Partial2FormulaChecksNr.HasValue() Then
            row.Partial2FormulaChecksNr = obj.Partial2FormulaChecksNr
        Else
            row.SetPartial2FormulaChecksNrNull()
        End If
        If obj.Partial1FormulaChecksNr.HasValue() Then
            row.Partial1FormulaChecksNr = obj.Partial1FormulaChecksNr
        Else
            row.SetPartial1FormulaChecksNrNull()
        End If
        row.EffectiveDt = obj.EffectiveDt
        row.EndDt = obj.EndDt
    End Sub

    ''' <summary>
    ''' Deletes rows for the objects in a deleted list, finding each row by ID. An ID with no row,
    ''' such as an object that was never saved, is skipped without error. The ModProdContainer and
    ''' ModRXPartProfile child rows are marked deleted before the parent row, so every related row
    ''' carries the Deleted state explicitly, whatever delete rule the dataset relations have.
    ''' </summary>
    Private Sub DeletetableModelRxRow(ByVal ModelRxList As Base.BusinessObjects.ServiceList(Of WIC.ModelRx), _
                                                                  ByVal tableModelRx As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxDataTable)
        
        For Each obj As WIC.ModelRx In ModelRxList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow = tableModelRx.FindByID(obj.ID)
            If Not row Is Nothing Then
                DeletetableModProdContainerRow(row.GetModProdContainerRows)
                DeletetableModRXPartProfileRow(row.GetModRXPartProfileRows)
                ' DataRow.Delete removes an added row that was never accepted outright, and
                ' otherwise only marks it Deleted, keeping its original values so a later update
                ' can issue the database delete.
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Overload for rows already in hand: deletes each given row together with its two sets of
    ''' child rows, with no ID lookup.
    ''' </summary>
    Private Sub DeletetableModelRxRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow)
        
        For Each row As ModelDatset.ModelRxRow In rows

            DeletetableModProdContainerRow(row.GetModProdContainerRows)
            DeletetableModRXPartProfileRow(row.GetModRXPartProfileRows)
            row.Delete()
        Next
    End Sub
    
    ''' <summary>
    ''' Pushes _entity.ModelRxList into the table in three stages: insert or rewrite each object's
    ''' row, sync that object's child lists, and, after the loop, delete the rows of objects in
    ''' ModelRxDeletedList. Deletions run last, once every live object has been written.
    ''' </summary>
    Private Sub LoadModelRxList(ByVal tableModelRx As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxDataTable)
        For Each obj As WIC.ModelRx In _entity.ModelRxList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it
            
            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                ' Select Case True takes the first Case that is true, so an object flagged both
                ' new and changed goes down the insert path, which also stamps ModifyDt. An object
                ' that is neither new nor changed leaves its own row untouched.
                Case obj.isNew
                    ' Looking up the ID first means a new object whose row already exists is
                    ' rewritten in place rather than added again, which would clash with the ID
                    ' key that FindByID searches.
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow = tableModelRx.FindByID(obj.ID)
                    If row Is Nothing Then
                        ' NewRow gives a detached row with the table's schema and defaults. It
                        ' joins the table only when AddModelRxRow runs, after every field has been
                        ' filled.
                        row = CType(tableModelRx.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow)
                        UpdatetableModelRxRow(row, obj)
                        tableModelRx.AddModelRxRow(row)
                    Else
                        UpdatetableModelRxRow(row, obj)
                    End If
                ' A changed object whose row is not found is skipped entirely; only new objects
                ' can create rows.
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModelRxRow = tableModelRx.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableModelRxRow(row, obj)
                    End If
            End Select
            ' Children are synced for every object that now has a row, including unchanged
            ' parents, so an edit made only inside a child list is still written. An object that
            ' still has no row is skipped together with its children.
            If Not (tableModelRx.FindByID(obj.ID) Is Nothing) Then

                ' The child tables are reached through the parent table's DataSet, so tableModelRx
                ' must belong to a ModelDatset. For a standalone table DataSet is Nothing and this
                ' line fails.
                Dim tableModRXPartProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileDataTable = CType(tableModelRx.DataSet, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset).ModRXPartProfile
                LoadModRXPartProfileList(obj.ModRXPartProfileList, obj.ModRXPartProfileDeletedList, tableModRXPartProfile)
                Dim tableModProdContainer As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerDataTable = CType(tableModelRx.DataSet, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset).ModProdContainer
                LoadModProdContainerList(obj.ModProdContainerList, obj.ModProdContainerDeletedList, tableModProdContainer)

            End If
        Next

        '-- Delete Rows
        DeletetableModelRxRow(_entity.ModelRxDeletedList, tableModelRx)

    End Sub

    ''' <summary>
    ''' Appends one object per related row to the list owned by the parent ModelRx. The list is only
    ''' added to, never cleared first.
    ''' </summary>
    Private Sub LoadModRXPartProfile(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow, _
                                        ByVal ModRXPartProfileList As Base.BusinessObjects.ServiceList(Of WIC.ModRXPartProfile))
        
        '-- Simply read the object values from the table and create new objects and copy the data from the table
        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow In rows

            Dim objModRXPartProfile As New WIC.ModRXPartProfile
            objModRXPartProfile.ID = row.ID
            ' MRx_ID is taken from the row itself, not from the parent object being built, so the
            ' link stored on the object is whatever the dataset holds.
            objModRXPartProfile.MRx_ID = row.MRx_ID
            objModRXPartProfile.PPro_ID = row.PPro_ID
            objModRXPartProfile.DefaultModelIn = row.DefaultModelIn
            objModRXPartProfile.InsertStfpID = row.InsertStfpID
            objModRXPartProfile.InsertDt = row.InsertDt

            ModRXPartProfileList.Add(objModRXPartProfile)

        Next

    End Sub

    ''' <summary>
    ''' This row type carries only insert audit columns, so unlike ModelRx there is no ModifyDt to
    ''' restamp. A changed object rewrites its data columns and keeps its InsertDt.
    ''' </summary>
    Private Sub UpdatetableModRXPartProfileRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow, ByVal obj As ModRXPartProfile)
        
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

    ''' <summary>
    ''' Removes rows for the objects in one parent's deleted profile list. Objects whose ID has no
    ''' row are ignored.
    ''' </summary>
    Private Sub DeletetableModRXPartProfileRow(ByVal ModRXPartProfileList As Base.BusinessObjects.ServiceList(Of WIC.ModRXPartProfile), _
                                                                   ByVal tableModRXPartProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileDataTable)

        For Each obj As WIC.ModRXPartProfile In ModRXPartProfileList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow = tableModRXPartProfile.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Used while a ModelRx row is being deleted: every related profile row goes, whatever the
    ''' flags of the matching objects.
    ''' </summary>
    Private Sub DeletetableModRXPartProfileRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow)

        For Each row As ModelDatset.ModRXPartProfileRow In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' The same insert, rewrite and delete pass as LoadModelRxList, applied to one parent's child
    ''' list. A new row's MRx_ID comes from the object, so the object must already carry its
    ''' parent's ID for the row to link to the right ModelRx.
    ''' </summary>
    Private Sub LoadModRXPartProfileList(ByVal ModRXPartProfileList As Base.BusinessObjects.ServiceList(Of WIC.ModRXPartProfile), _
                                                             ByVal ModRXPartProfileDeletedList As Base.BusinessObjects.ServiceList(Of WIC.ModRXPartProfile), _
                                                             ByVal tableModRXPartProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileDataTable)
        
        For Each obj As WIC.ModRXPartProfile In ModRXPartProfileList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                ' A new object whose row already exists overwrites that row completely, including
                ' InsertDt, which becomes the current UTC time.
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow = tableModRXPartProfile.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableModRXPartProfile.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow)
                        UpdatetableModRXPartProfileRow(row, obj)
                        tableModRXPartProfile.AddModRXPartProfileRow(row)
                    Else
                        UpdatetableModRXPartProfileRow(row, obj)
                    End If
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModRXPartProfileRow = tableModRXPartProfile.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableModRXPartProfileRow(row, obj)
                    End If
            End Select
        Next

        '-- Delete Rows
        DeletetableModRXPartProfileRow(ModRXPartProfileDeletedList, tableModRXPartProfile)

    End Sub

    ''' <summary>
    ''' Builds container-link objects for one ModelRx from its related rows and appends them to that
    ''' ModelRx's list.
    ''' </summary>
    Private Sub LoadModProdContainer(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow, _
                                       ByVal ModProdContainerList As Base.BusinessObjects.ServiceList(Of WIC.ModProdContainer))
        
        '-- Simply read the object values from the table and create new objects and copy the data from the table
        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow In rows

            Dim objModProdContainer As New WIC.ModProdContainer
            objModProdContainer.ID = row.ID
            objModProdContainer.MRx_ID = row.MRx_ID
            objModProdContainer.PCon_ID = row.PCon_ID
            ' A null OddEvenCd becomes String.Empty, and UpdatetableModProdContainerRow writes an
            ' empty value back as null. A stored null therefore survives a round trip, while a
            ' stored empty string would come back as null.
            If row.IsOddEvenCdNull Then
                objModProdContainer.OddEvenCd = String.Empty
            Else
                objModProdContainer.OddEvenCd = row.OddEvenCd
            End If
            objModProdContainer.InsertStfpID = row.InsertStfpID
            objModProdContainer.InsertDt = row.InsertDt
            objModProdContainer.ModifyStfpID = row.ModifyStfpID
            objModProdContainer.ModifyDt = row.ModifyDt
            ' StartFINr is the only nullable number on this row; the three quantities below are
            ' read directly and must be present.
            If row.IsStartFINrNull Then
                objModProdContainer.StartFINr = Nothing
            Else
                objModProdContainer.StartFINr = row.StartFINr
            End If
            objModProdContainer.FullItemQt = row.FullItemQt
            objModProdContainer.Partial2ItemQt = row.Partial2ItemQt
            objModProdContainer.Partial1ItemQt = row.Partial1ItemQt
            
            ModProdContainerList.Add(objModProdContainer)

        Next


    End Sub
    
    ''' <summary>
    ''' Mirror of LoadModProdContainer. Strings use IsNullOrEmpty and nullables use HasValue to
    ''' choose between a value and a column null, and the audit dates follow the same new and
    ''' changed stamping rules as ModelRx.
    ''' </summary>
    Private Sub UpdatetableModProdContainerRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow, ByVal obj As ModProdContainer)
        
        row.ID = obj.ID
        row.MRx_ID = obj.MRx_ID
        row.PCon_ID = obj.PCon_ID
        If Not String.IsNullOrEmpty(obj.OddEvenCd) Then
            row.OddEvenCd = obj.OddEvenCd
        Else
            row.SetOddEvenCdNull()
        End If
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.ModifyStfpID = obj.ModifyStfpID
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        If obj.StartFINr.HasValue() Then
            row.StartFINr = obj.StartFINr
        Else
            row.SetStartFINrNull()
        End If
        row.FullItemQt = obj.FullItemQt
        row.Partial2ItemQt = obj.Partial2ItemQt
        row.Partial1ItemQt = obj.Partial1ItemQt
        
    End Sub
    
    ''' <summary>
    ''' Deletes rows for the objects in one ModelRx's deleted container list. Objects whose ID has
    ''' no row are passed over.
    ''' </summary>
    Private Sub DeletetableModProdContainerRow(ByVal ModProdContainerList As Base.BusinessObjects.ServiceList(Of WIC.ModProdContainer), _
                                                                       ByVal tableModProdContainer As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerDataTable)

        
        For Each obj As WIC.ModProdContainer In ModProdContainerList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow = tableModProdContainer.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes every given container row directly. It is reached when the owning ModelRx row is
    ''' deleted.
    ''' </summary>
    Private Sub DeletetableModProdContainerRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow)

        For Each row As ModelDatset.ModProdContainerRow In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Syncs one ModelRx's container list. No table sits below containers, so after the insert and
    ''' rewrite pass only the deleted list is processed.
    ''' </summary>
    Private Sub LoadModProdContainerList(ByVal ModProdContainerList As Base.BusinessObjects.ServiceList(Of WIC.ModProdContainer), _
                                                                 ByVal ModProdContainerDeletedList As Base.BusinessObjects.ServiceList(Of WIC.ModProdContainer), _
                                                                 ByVal tableModProdContainer As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerDataTable)


        For Each obj As WIC.ModProdContainer In ModProdContainerList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                ' A new container gets a fresh row, or overwrites an existing row with the same
                ' ID, so retrying a save does not add a duplicate.
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow = tableModProdContainer.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableModProdContainer.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow)
                        UpdatetableModProdContainerRow(row, obj)
                        tableModProdContainer.AddModProdContainerRow(row)
                    Else
                        UpdatetableModProdContainerRow(row, obj)
                    End If
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ModProdContainerRow = tableModProdContainer.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableModProdContainerRow(row, obj)
                    End If
            End Select
        Next

        '-- Delete Rows
        DeletetableModProdContainerRow(ModProdContainerDeletedList, tableModProdContainer)

    End Sub

    ''' <summary>
    ''' Maps product-container rows into _entity.ProdContainerModelList. Each object gets its rebate
    ''' rates and detail products attached before it is appended.
    ''' </summary>
    Private Sub LoadProdContainerModel(ByVal tableProdContainerModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ProdContainerModelDataTable)

        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ProdContainerModelRow In tableProdContainerModel.Rows

            Dim ProductContainer As New WIC.ProdContainerModel
            ProductContainer.ID = row.ID
            ProductContainer.Prod_ID = row.Prod_ID
            ProductContainer.UnitsPerContainerNr = row.UnitsPerContainerNr
            If row.IsContainerSizeCdNull Then
                ProductContainer.ContainerSizeCd = String.Empty
            Else
                ProductContainer.ContainerSizeCd = row.ContainerSizeCd
            End If
            ProductContainer.FIDc = row.FIDc
            If row.IsPreparedSizeNrNull Then
                ProductContainer.PreparedSizeNr = Nothing
            Else
                ProductContainer.PreparedSizeNr = row.PreparedSizeNr
            End If
            ' A null OPCon_ID is held as Guid.Empty rather than Nothing, so code reading the
            ' object compares against Guid.Empty to tell that no value was stored.
            If row.IsOPCon_IDNull Then
                ProductContainer.OPCon_ID = Guid.Empty
            Else
                ProductContainer.OPCon_ID = row.OPCon_ID
            End If
            If row.IsOPCon_OptEquivalentRtNull Then
                ProductContainer.OPCon_OptEquivalentRt = Nothing
            Else
                ProductContainer.OPCon_OptEquivalentRt = row.OPCon_OptEquivalentRt
            End If
            If row.IsMaxOverridePriceAmtNull Then
                ProductContainer.MaxOverridePriceAmt = Nothing
            Else
                ProductContainer.MaxOverridePriceAmt = row.MaxOverridePriceAmt
            End If
            If row.IsMinOverridePriceAmtNull Then
                ProductContainer.MinOverridePriceAmt = Nothing
            Else
                ProductContainer.MinOverridePriceAmt = row.MinOverridePriceAmt
            End If
            ' Columns below without an Is...Null check are read straight from the typed row and
            ' must not be null, otherwise loading stops with an exception.
            ProductContainer.FC_ID = row.FC_ID
            ProductContainer.Name = row.Name
            ProductContainer.SubCategoryNr = row.SubCategoryNr
            ProductContainer.UOMCd = row.UOMCd
            If row.IsFormulaTypeCdNull Then
                ProductContainer.FormulaTypeCd = String.Empty
            Else
                ProductContainer.FormulaTypeCd = row.FormulaTypeCd
            End If
            ProductContainer.InfantFoodIn = row.InfantFoodIn
            ProductContainer.AutoSplitAcrossFIIn = row.AutoSplitAcrossFIIn
            ProductContainer.CategoryNr = row.CategoryNr
            ProductContainer.FormulaIn = row.FormulaIn
            If row.IsExemptInfantFormulaInNull Then
                ProductContainer.ExemptInfantFormulaIn = Nothing
            Else
                ProductContainer.ExemptInfantFormulaIn = row.ExemptInfantFormulaIn
            End If
            If row.IsMedicalFoodInNull Then
                ProductContainer.MedicalFoodIn = Nothing
            Else
                ProductContainer.MedicalFoodIn = row.MedicalFoodIn
            End If
            ProductContainer.DirectShipCandidateIn = row.DirectShipCandidateIn
            ProductContainer.PriceResendIn = row.PriceResendIn
            If row.IsCashValueVoucherInNull Then
                ProductContainer.CashValueVoucherIn = Nothing
            Else
                ProductContainer.CashValueVoucherIn = row.CashValueVoucherIn
            End If
            ProductContainer.CombineAverageIn = row.CombineAverageIn
            ProductContainer.ProrateToZeroIn = row.ProrateToZeroIn
            ProductContainer.Prorate2Pct = row.Prorate2Pct
            ProductContainer.Prorate1Pct = row.Prorate1Pct
            ProductContainer.MinimumIssuanceNr = row.MinimumIssuanceNr
            If row.IsMultiplierIssuanceNrNull Then
                ProductContainer.MultiplierIssuanceNr = Nothing
            Else
                ProductContainer.MultiplierIssuanceNr = row.MultiplierIssuanceNr
            End If
            ProductContainer.DecimalBasedIssuanceCd = row.DecimalBasedIssuanceCd
            ProductContainer.EffectiveDt = row.EffectiveDt
            ProductContainer.EndDt = row.EndDt
            ProductContainer.ProdEffDt = row.ProdEffDt
            ProductContainer.ProdEdDt = row.ProdEdDt
            ProductContainer.ProdShortName = row.ProdShortName
            ProductContainer.CatEffDt = row.CatEffDt
            ProductContainer.CatEndDt = row.CatEndDt
            ProductContainer.ShortName = row.ShortName

            ' Rebate rates and detail products both come through this row's relations. Detail
            ' product loading goes one level deeper for its UPC rebate rates.
            LoadFIRebateRateModel(row.GetFIRebateRateModelRows(), ProductContainer.FIRebateRateModelList)
            LoadDetailProductModel(row.GetDetailProductModelRows(), ProductContainer.DetailProductModelList)
            _entity.ProdContainerModelList.Add(ProductContainer)

        Next

    End Sub

    ''' <summary>
    ''' On rebate rows every column except ID and PCon_ID is checked for null, including both dates.
    ''' The ModelRx and DetailProductModel dates, by contrast, are read without a check.
    ''' </summary>
    Private Sub LoadFIRebateRateModel(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow, _
                                        ByVal FIRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.FIRebateRateModel))

        '-- Simply read the object values from the table and create new objects and copy the data from the table
        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow In rows

            Dim rebate As New WIC.FIRebateRateModel
            rebate.ID = row.ID
            rebate.PCon_ID = row.PCon_ID
            If row.IsRebateRtNull Then
                rebate.RebateRt = Nothing
            Else
                rebate.RebateRt = row.RebateRt
            End If
            ' A null RebateInvoiceDc becomes Nothing. The write side treats Nothing and an empty
            ' string alike as a column null.
            If row.IsRebateInvoiceDcNull Then
                rebate.RebateInvoiceDc = Nothing
            Else
                rebate.RebateInvoiceDc = row.RebateInvoiceDc
            End If
            If row.IsEffectiveDtNull Then
                rebate.EffectiveDt = Nothing
            Else
                rebate.EffectiveDt = row.EffectiveDt
            End If
            If row.IsEndDtNull Then
                rebate.EndDt = Nothing
            Else
                rebate.EndDt = row.EndDt
            End If

            FIRebateRateModelList.Add(rebate)

        Next


    End Sub
    ''' <summary>
    ''' Writes a rebate object onto a row. This row has no audit columns, so isNew and isChanged
    ''' only decide whether a row is written, never which values go into it.
    ''' </summary>
    Private Sub UpdatetableFIRebateRateModelRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow, ByVal obj As FIRebateRateModel)

        row.ID = obj.ID
        row.PCon_ID = obj.PCon_ID
        If obj.RebateRt.HasValue() Then
            row.RebateRt = obj.RebateRt
        Else
            row.SetRebateRtNull()
        End If
        ' An empty RebateInvoiceDc is stored as null, matching the Nothing produced when a null is
        ' read.
        If Not String.IsNullOrEmpty(obj.RebateInvoiceDc) Then
            row.RebateInvoiceDc = obj.RebateInvoiceDc
        Else
            row.SetRebateInvoiceDcNull()
        End If
        If obj.EffectiveDt.HasValue() Then
            row.EffectiveDt = obj.EffectiveDt
        Else
            row.SetEffectiveDtNull()
        End If
        If obj.EndDt.HasValue() Then
            row.EndDt = obj.EndDt
        Else
            row.SetEndDtNull()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the rebate rows of objects in a deleted list, skipping any ID that has no row.
    ''' </summary>
    Private Sub DeletetableFIRebateRateModelRow(ByVal FIRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.FIRebateRateModel), _
                                                                   ByVal tableFIRebateRateModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelDataTable)


        For Each obj As WIC.FIRebateRateModel In FIRebateRateModelList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow = tableFIRebateRateModel.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes each given rebate row directly, with no lookup.
    ''' </summary>
    Private Sub DeletetableFIRebateRateModelRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow)

        For Each row As ModelDatset.FIRebateRateModelRow In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Syncs a product container's rebate list with the same pass as the other lists: insert or
    ''' overwrite rows for new objects, rewrite existing rows for changed ones, then delete rows for
    ''' the deleted list.
    ''' </summary>
    Private Sub LoadFIRebateRateModelList(ByVal FIRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.FIRebateRateModel), _
                                                                 ByVal FIRebateRateModelDeletedList As Base.BusinessObjects.ServiceList(Of WIC.FIRebateRateModel), _
                                                                 ByVal tableFIRebateRateModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelDataTable)


        For Each obj As WIC.FIRebateRateModel In FIRebateRateModelList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow = tableFIRebateRateModel.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableFIRebateRateModel.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow)
                        UpdatetableFIRebateRateModelRow(row, obj)
                        tableFIRebateRateModel.AddFIRebateRateModelRow(row)
                    Else
                        UpdatetableFIRebateRateModelRow(row, obj)
                    End If
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.FIRebateRateModelRow = tableFIRebateRateModel.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableFIRebateRateModelRow(row, obj)
                    End If
            End Select
        Next

        '-- Delete Rows
        DeletetableFIRebateRateModelRow(FIRebateRateModelDeletedList, tableFIRebateRateModel)

    End Sub

    ''' <summary>
    ''' Builds detail-product objects for one product container, attaching each product's UPC rebate
    ''' rates before adding it to the list.
    ''' </summary>
    Private Sub LoadDetailProductModel(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow, _
                                        ByVal DetailProductModelList As Base.BusinessObjects.ServiceList(Of WIC.DetailProductModel))

        '-- Simply read the object values from the table and create new objects and copy the data from the table
        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow In rows

            Dim product As New WIC.DetailProductModel
            product.ID = row.ID
            product.PCon_ID = row.PCon_ID
            product.Description = row.Description
            ' UPC null becomes Nothing, while UnitofMeasureCd and TypeCd null become String.Empty.
            ' Both forms are written back as null by UpdatetableDetailProductModelRow.
            If row.IsUPCNull Then
                product.UPC = Nothing
            Else
                product.UPC = row.UPC
            End If
            If row.IsUnitofMeasureCdNull Then
                product.UnitofMeasureCd = String.Empty
            Else
                product.UnitofMeasureCd = row.UnitofMeasureCd
            End If
            If row.IsPackageSizeNull Then
                product.PackageSize = Nothing
            Else
                product.PackageSize = row.PackageSize
            End If
            If row.IsBenefitQtyNull Then
                product.BenefitQty = Nothing
            Else
                product.BenefitQty = row.BenefitQty
            End If
            If row.IsBenefitDescriptionNull Then
                product.BenefitDescription = Nothing
            Else
                product.BenefitDescription = row.BenefitDescription
            End If
            If row.IsQuantityNull Then
                product.Quantity = Nothing
            Else
                product.Quantity = row.Quantity
            End If
            If row.IsExcludeInNull Then
                product.ExcludeIn = Nothing
            Else
                product.ExcludeIn = row.ExcludeIn
            End If
            ' GenericIn, Description and the two dates are read without null checks and must be
            ' present on every detail row.
            product.GenericIn = row.GenericIn
            If row.IsStoredUPCNull Then
                product.StoredUPC = Nothing
            Else
                product.StoredUPC = row.StoredUPC
            End If
            If row.IsTypeCdNull Then
                product.TypeCd = String.Empty
            Else
                product.TypeCd = row.TypeCd
            End If
            product.EffectiveDt = row.EffectiveDt
            product.EndDt = row.EndDt

            ' Nested one more level: UPC rebate rows hang off the detail product rather than off
            ' the container.
            LoadUPCRebateRateModel(row.GetUPCRebateRateModelRows(), product.UPCRebateRateModelList)
            DetailProductModelList.Add(product)

        Next


    End Sub
    ''' <summary>
    ''' The string columns UPC, UnitofMeasureCd, BenefitDescription, StoredUPC and TypeCd each treat
    ''' Nothing and an empty string as a column null. Description is written as given, and this row
    ''' has no audit dates to stamp.
    ''' </summary>
    Private Sub UpdatetableDetailProductModelRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow, ByVal obj As DetailProductModel)

        row.ID = obj.ID
        row.PCon_ID = obj.PCon_ID
        row.Description = obj.Description
        If Not String.IsNullOrEmpty(obj.UPC) Then
            row.UPC = obj.UPC
        Else
            row.SetUPCNull()
        End If
        If Not String.IsNullOrEmpty(obj.UnitofMeasureCd) Then
            row.UnitofMeasureCd = obj.UnitofMeasureCd
        Else
            row.SetUnitofMeasureCdNull()
        End If
        If obj.PackageSize.HasValue() Then
            row.PackageSize = obj.PackageSize
        Else
            row.SetPackageSizeNull()
        End If
        If obj.BenefitQty.HasValue() Then
            row.BenefitQty = obj.BenefitQty
        Else
            row.SetBenefitQtyNull()
        End If
        If Not String.IsNullOrEmpty(obj.BenefitDescription) Then
            row.BenefitDescription = obj.BenefitDescription
        Else
            row.SetBenefitDescriptionNull()
        End If
        If obj.Quantity.HasValue() Then
            row.Quantity = obj.Quantity
        Else
            row.SetQuantityNull()
        End If
        If obj.ExcludeIn.HasValue() Then
            row.ExcludeIn = obj.ExcludeIn
        Else
            row.SetExcludeInNull()
        End If
        row.GenericIn = obj.GenericIn
        If Not String.IsNullOrEmpty(obj.StoredUPC) Then
            row.StoredUPC = obj.StoredUPC
        Else
            row.SetStoredUPCNull()
        End If
        If Not String.IsNullOrEmpty(obj.TypeCd) Then
            row.TypeCd = obj.TypeCd
        Else
            row.SetTypeCdNull()
        End If
        row.EffectiveDt = obj.EffectiveDt
        row.EndDt = obj.EndDt
    End Sub
    ''' <summary>
    ''' Deleting a detail product first marks its UPC rebate rows deleted, so those rows are removed
    ''' together with the product.
    ''' </summary>
    Private Sub DeletetableDetailProductModelRow(ByVal DetailProductModelList As Base.BusinessObjects.ServiceList(Of WIC.DetailProductModel), _
                                                                   ByVal tableDetailProductModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelDataTable)


        For Each obj As WIC.DetailProductModel In DetailProductModelList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow = tableDetailProductModel.FindByID(obj.ID)
            If Not row Is Nothing Then
                DeletetableUPCRebateRateModelRow(row.GetUPCRebateRateModelRows)
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Overload for rows already in hand; it also clears each product's UPC rebate rows before
    ''' deleting the product row.
    ''' </summary>
    Private Sub DeletetableDetailProductModelRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow)

        For Each row As ModelDatset.DetailProductModelRow In rows

            DeletetableUPCRebateRateModelRow(row.GetUPCRebateRateModelRows)
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' The detail-product counterpart of LoadModelRxList one level down. Each product is written,
    ''' its UPC rebate list is synced if the product now has a row, and product deletions run after
    ''' the loop.
    ''' </summary>
    Private Sub LoadDetailProductModelList(ByVal DetailProductModelList As Base.BusinessObjects.ServiceList(Of WIC.DetailProductModel), _
                                                                 ByVal DetailProductModelDeletedList As Base.BusinessObjects.ServiceList(Of WIC.DetailProductModel), _
                                                                 ByVal tableDetailProductModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelDataTable)


        For Each obj As WIC.DetailProductModel In DetailProductModelList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow = tableDetailProductModel.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableDetailProductModel.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow)
                        UpdatetableDetailProductModelRow(row, obj)
                        tableDetailProductModel.AddDetailProductModelRow(row)
                    Else
                        UpdatetableDetailProductModelRow(row, obj)
                    End If
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.DetailProductModelRow = tableDetailProductModel.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableDetailProductModelRow(row, obj)
                    End If
            End Select
            ' The UPC rebate table is found through this table's DataSet, so
            ' tableDetailProductModel must belong to a ModelDatset. Unchanged products that have a
            ' row still get their rebate list synced.
            If Not (tableDetailProductModel.FindByID(obj.ID) Is Nothing) Then

                Dim tableUPCRebateRateModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelDataTable = CType(tableDetailProductModel.DataSet, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset).UPCRebateRateModel
                LoadUPCRebateRateModelList(obj.UPCRebateRateModelList, obj.UPCRebateRateModelDeletedList, tableUPCRebateRateModel)

            End If
        Next

        '-- Delete Rows
        DeletetableDetailProductModelRow(DetailProductModelDeletedList, tableDetailProductModel)

    End Sub

    ''' <summary>
    ''' Builds UPC rebate objects for one detail product. Only RebateRt may be null; the audit
    ''' columns are read directly and must hold values.
    ''' </summary>
    Private Sub LoadUPCRebateRateModel(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow, _
                                        ByVal UPCRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.UPCRebateRateModel))

        '-- Simply read the object values from the table and create new objects and copy the data from the table
        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow In rows

            Dim rebate As New WIC.UPCRebateRateModel
            rebate.ID = row.ID
            rebate.DP_ID = row.DP_ID
            If row.IsRebateRtNull Then
                rebate.RebateRt = Nothing
            Else
                rebate.RebateRt = row.RebateRt
            End If
            rebate.InsertStfpID = row.InsertStfpID
            rebate.InsertDt = row.InsertDt
            rebate.ModifyStfpID = row.ModifyStfpID
            rebate.ModifyDt = row.ModifyDt

            UPCRebateRateModelList.Add(rebate)

        Next

    End Sub
    ''' <summary>
    ''' Same audit stamping as ModelRx: InsertDt gets the current UTC time only for new objects, and
    ''' ModifyDt for new or changed ones.
    ''' </summary>
    Private Sub UpdatetableUPCRebateRateModelRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow, ByVal obj As UPCRebateRateModel)
        
        row.ID = obj.ID
        row.DP_ID = obj.DP_ID
        If obj.RebateRt.HasValue() Then
            row.RebateRt = obj.RebateRt
        Else
            row.SetRebateRtNull()
        End If
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.ModifyStfpID = obj.ModifyStfpID
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        
    End Sub
    ''' <summary>
    ''' Deletes the UPC rebate rows of objects in a deleted list, ignoring IDs that have no row.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateModelRow(ByVal UPCRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.UPCRebateRateModel), _
                                                                   ByVal tableUPCRebateRateModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelDataTable)


        For Each obj As WIC.UPCRebateRateModel In UPCRebateRateModelList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow = tableUPCRebateRateModel.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes each given UPC rebate row. It is reached while the parent detail product row is
    ''' deleted.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateModelRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow)

        For Each row As ModelDatset.UPCRebateRateModelRow In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Bottom level of the product tree: there are no children to sync, so the pass is insert or
    ''' rewrite, then delete.
    ''' </summary>
    Private Sub LoadUPCRebateRateModelList(ByVal UPCRebateRateModelList As Base.BusinessObjects.ServiceList(Of WIC.UPCRebateRateModel), _
                                                                 ByVal UPCRebateRateModelDeletedList As Base.BusinessObjects.ServiceList(Of WIC.UPCRebateRateModel), _
                                                                 ByVal tableUPCRebateRateModel As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelDataTable)


        For Each obj As WIC.UPCRebateRateModel In UPCRebateRateModelList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow = tableUPCRebateRateModel.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableUPCRebateRateModel.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow)
                        UpdatetableUPCRebateRateModelRow(row, obj)
                        tableUPCRebateRateModel.AddUPCRebateRateModelRow(row)
                    Else
                        UpdatetableUPCRebateRateModelRow(row, obj)
                    End If
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.UPCRebateRateModelRow = tableUPCRebateRateModel.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableUPCRebateRateModelRow(row, obj)
                    End If
            End Select
        Next

        '-- Delete Rows
        DeletetableUPCRebateRateModelRow(UPCRebateRateModelDeletedList, tableUPCRebateRateModel)

    End Sub

    ''' <summary>
    ''' Maps each profile row into _entity.ParticipantProfileList; profiles have no child rows to
    ''' load.
    ''' </summary>
    Private Sub LoadParticipantProfile(ByVal tableParticipantProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileDataTable)

        For Each row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow In tableParticipantProfile.Rows

            Dim ParticipantProfile As New WIC.ParticipantProfile
            ParticipantProfile.ID = row.ID
            ParticipantProfile.ParticipantTypeCd = row.ParticipantTypeCd
            ParticipantProfile.SpecialDietIn = row.SpecialDietIn
            ParticipantProfile.MultiplesIn = row.MultiplesIn
            ' The age bounds in months are optional and become Nothing when the column is null, so
            ' a missing bound stays missing after a save.
            If row.IsMinAgeMoNrNull Then
                ParticipantProfile.MinAgeMoNr = Nothing
            Else
                ParticipantProfile.MinAgeMoNr = row.MinAgeMoNr
            End If
            If row.IsMaxAgeMoNrNull Then
                ParticipantProfile.MaxAgeMoNr = Nothing
            Else
                ParticipantProfile.MaxAgeMoNr = row.MaxAgeMoNr
            End If
            ParticipantProfile.FoodPackageSwitchIn = row.FoodPackageSwitchIn
            ParticipantProfile.Status = row.Status
            ParticipantProfile.ModifyStfpID = row.ModifyStfpID
            ParticipantProfile.ModifyDt = row.ModifyDt
            ParticipantProfile.InsertStfpID = row.InsertStfpID
            ParticipantProfile.InsertDt = row.InsertDt
            ' A null BFLevelCd becomes String.Empty and is written back as null, so a stored empty
            ' string would also come back as null.
            If row.IsBFLevelCdNull Then
                ParticipantProfile.BFLevelCd = String.Empty
            Else
                ParticipantProfile.BFLevelCd = row.BFLevelCd
            End If
            ParticipantProfile.CombineAverageIn = row.CombineAverageIn
            _entity.ParticipantProfileList.Add(ParticipantProfile)

        Next

    End Sub
    ''' <summary>
    ''' ModifyDt is stamped before InsertDt here. Both depend only on the flags, so the order does
    ''' not change the values written.
    ''' </summary>
    Private Sub UpdatetableParticipantProfileRow(ByVal row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow, ByVal obj As ParticipantProfile)
        
        row.ID = obj.ID
        row.ParticipantTypeCd = obj.ParticipantTypeCd
        row.SpecialDietIn = obj.SpecialDietIn
        row.MultiplesIn = obj.MultiplesIn
        If obj.MinAgeMoNr.HasValue() Then
            row.MinAgeMoNr = obj.MinAgeMoNr
        Else
            row.SetMinAgeMoNrNull()
        End If
        If obj.MaxAgeMoNr.HasValue() Then
            row.MaxAgeMoNr = obj.MaxAgeMoNr
        Else
            row.SetMaxAgeMoNrNull()
        End If
        row.FoodPackageSwitchIn = obj.FoodPackageSwitchIn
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
        If Not String.IsNullOrEmpty(obj.BFLevelCd) Then
            row.BFLevelCd = obj.BFLevelCd
        Else
            row.SetBFLevelCdNull()
        End If
        row.CombineAverageIn = obj.CombineAverageIn
        
    End Sub
    ''' <summary>
    ''' Only the profile row itself is deleted; no related rows are touched here.
    ''' </summary>
    Private Sub DeletetableParticipantProfileRow(ByVal ParticipantProfileList As Base.BusinessObjects.ServiceList(Of WIC.ParticipantProfile), _
                                                                        ByVal tableParticipantProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileDataTable)


        For Each obj As WIC.ParticipantProfile In ParticipantProfileList
            Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow = tableParticipantProfile.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes each given profile row directly, with no lookup.
    ''' </summary>
    Private Sub DeletetableParticipantProfileRow(ByVal rows() As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow)

        For Each row As ModelDatset.ParticipantProfileRow In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Top-level sync for profiles: the same pass as LoadModelRxList but with no child step,
    ''' followed by deletions from ParticipantProfileDeletedList.
    ''' </summary>
    Private Sub LoadParticipantProfileList(ByVal tableParticipantProfile As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileDataTable)

        For Each obj As WIC.ParticipantProfile In _entity.ParticipantProfileList
            '-- If the object is new, make sure the row doesn't exist.
            '-- If it is, update it.  Also, find out if a row was accidently deleted and re-enter it

            '-- If the object has been changed, find it's row in the table and update it.
            Select Case True
                ' A new profile whose ID already has a row overwrites it rather than adding a
                ' duplicate key.
                Case obj.isNew
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow = tableParticipantProfile.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = CType(tableParticipantProfile.NewRow, TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow)
                        UpdatetableParticipantProfileRow(row, obj)
                        tableParticipantProfile.AddParticipantProfileRow(row)
                    Else
                        UpdatetableParticipantProfileRow(row, obj)
                    End If
                ' A changed profile whose row is not found is skipped; only new profiles can
                ' create rows.
                Case obj.isChanged
                    Dim row As TALMEBEX.Services.FoodManagement.Datasets.ModelDatset.ParticipantProfileRow = tableParticipantProfile.FindByID(obj.ID)
                    If row Is Nothing = False Then
                        UpdatetableParticipantProfileRow(row, obj)
                    End If
            End Select
        Next

        '-- Delete Rows
        DeletetableParticipantProfileRow(_entity.ParticipantProfileDeletedList, tableParticipantProfile)

    End Sub
End Class
