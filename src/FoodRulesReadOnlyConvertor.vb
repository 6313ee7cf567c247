' Turns a filled FoodRulesReadOnlyDataset into a graph of read-only business objects, and offers
' helpers that push object state back into the typed tables. LoadDatasetIntoCollection builds a
' fresh FoodRulesReadOnlyDatasetEntity in the shared _entity field, then walks seven top-level
' tables in turn. Each top-level loader copies columns into a new object, descends through the
' dataset's typed child-row accessors to fill that object's nested lists, and appends the object
' to the matching list on _entity. Database nulls become Nothing, String.Empty or Guid.Empty on
' the way in, and where a column may be null the Updatetable helpers map these values back to
' column nulls. The LoadXList helpers reconcile a list with a table: they upsert new objects,
' update changed ones, and finally delete the rows named in a separate deleted list.
Imports TALMEBEX.Services.FoodManagement.Datasets

''' <summary>
''' Keeps one entity at a time in _entity. Every private loader appends to that field, so the
''' loaders only make sense after LoadDatasetIntoCollection has replaced it with a new instance.
''' Calling that method again starts a new entity rather than extending the old one.
''' </summary>
Public Class FoodRulesReadOnlyConvertor
    ''' <summary>
    ''' Shared target of every top-level loader. It is Nothing until LoadDatasetIntoCollection,
    ''' LoadCollectionIntoDataset or the Entity setter assigns it.
    ''' </summary>
    Private _entity As FoodRulesReadOnlyDatasetEntity


    ''' <summary>
    ''' Exposes the same field the loaders fill, so after LoadDatasetIntoCollection it yields the
    ''' entity that method built. Assigning it replaces the field directly, and being Overridable
    ''' lets a derived convertor intercept both accessors.
    ''' </summary>
    Public Overridable Property Entity() As FoodRulesReadOnlyDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal value As FoodRulesReadOnlyDatasetEntity)
            _entity = value
        End Set
    End Property


    ''' <summary>
    ''' Builds the whole object graph in one pass and returns the entity now held in _entity. A null
    ''' dataset fails at the first table access. The tables must hold no rows marked deleted,
    ''' because reading a deleted row's columns throws.
    ''' </summary>
    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As FoodRulesReadOnlyDataset) As FoodRulesReadOnlyDatasetEntity
        ' A new instance is created on every call, so loading the same dataset twice never
        ' duplicates objects in the lists. An entity returned by an earlier call stays with its
        ' caller but is no longer what Entity returns.
        _entity = New FoodRulesReadOnlyDatasetEntity()
        ' The top-level loaders do not depend on one another. Each reads only its own table and
        ' the child tables reached through that table's relations, so this order decides only
        ' which entity lists are filled first, not what they contain.
        LoadMRxReadOnly(thisDataset.MRxReadOnly)
        LoadPProfileReadOnly(thisDataset.PProfileReadOnly)
        LoadProductReadOnly(thisDataset.ProductReadOnly)
        LoadFoodRuleReadOnly(thisDataset.FoodRuleReadOnly)
        LoadFoodCategoryReadOnly(thisDataset.FoodCategoryReadOnly)
        LoadWICFormulaLevelReadOnly(thisDataset.WICFormulaLevelReadOnly)
        LoadInvalidDetailProductReadOnly(thisDataset.InvalidDetailProductReadOnly)
        Return _entity
    End Function
    ''' <summary>
    ''' Adopts the given entity as the current one, so the Entity property returns it afterwards.
    ''' </summary>
    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As FoodRulesReadOnlyDataset, ByVal entity As FoodRulesReadOnlyDatasetEntity)
        _entity = entity
    End Sub


    'Create object from row and add it to entity collection
    Private Sub LoadMRxReadOnly(ByVal tableMRxReadOnly As FoodRulesReadOnlyDataset.MRxReadOnlyDataTable)
        ' Each row of the MRx table yields exactly one object, appended in table order. A table
        ' with no rows leaves MRxReadOnlyList unchanged.
        For Each aRow As FoodRulesReadOnlyDataset.MRxReadOnlyRow In tableMRxReadOnly.Rows
            Dim aMRxReadOnly As New MRxReadOnly()
            ' ID and Name are read without a null test, so both columns must hold values for the
            ' row to load.
            aMRxReadOnly.ID = aRow.ID
            aMRxReadOnly.Name = aRow.Name
            ' A typed-row property throws StrongTypingException when its column holds DBNull, so
            ' every optional column is first tested with its IsXNull method. A null column becomes
            ' Nothing on the object.
            If aRow.IsFullChecksNrNull Then
                aMRxReadOnly.FullChecksNr = Nothing
            Else
                aMRxReadOnly.FullChecksNr = aRow.FullChecksNr
            End If
            If aRow.IsPartial2ChecksNrNull Then
                aMRxReadOnly.Partial2ChecksNr = Nothing
            Else
                aMRxReadOnly.Partial2ChecksNr = aRow.Partial2ChecksNr
            End If
            If aRow.IsPartial1ChecksNrNull Then
                aMRxReadOnly.Partial1ChecksNr = Nothing
            Else
                aMRxReadOnly.Partial1ChecksNr = aRow.Partial1ChecksNr
            End If
            ' DisplaySeqNr, EffectiveDt and EndDt are read unguarded, so they must be non-null in
            ' every MRx row.
            aMRxReadOnly.DisplaySeqNr = aRow.DisplaySeqNr
            If aRow.IsFullFormulaChecksNrNull Then
                aMRxReadOnly.FullFormulaChecksNr = Nothing
            Else
                aMRxReadOnly.FullFormulaChecksNr = aRow.FullFormulaChecksNr
            End If
            If aRow.IsPartial2FormulaChecksNrNull Then
                aMRxReadOnly.Partial2FormulaChecksNr = Nothing
            Else
                aMRxReadOnly.Partial2FormulaChecksNr = aRow.Partial2FormulaChecksNr
            End If
            If aRow.IsPartial1FormulaChecksNrNull Then
                aMRxReadOnly.Partial1FormulaChecksNr = Nothing
            Else
                aMRxReadOnly.Partial1FormulaChecksNr = aRow.Partial1FormulaChecksNr
            End If
            aMRxReadOnly.EffectiveDt = aRow.EffectiveDt
            aMRxReadOnly.EndDt = aRow.EndDt
            ' Child rows come through the dataset relation from this MRx row. The loader adds them
            ' into the list the new object exposes, so each child belongs to this object only.
            ' When the row has no children, the accessor returns an empty array and the list is
            ' left as it was.
            LoadMRxPPReadOnly(aRow.GetMRxPPReadOnlyRows(), aMRxReadOnly.MRxPPReadOnlyList())
            _entity.MRxReadOnlyList.Add(aMRxReadOnly) '--Add the object to the collection.  
        Next
    End Sub

    'Load objects into collections
    Private Sub LoadMRxPPReadOnly(ByVal rows As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow(), ByVal MRxPPReadOnlyList As Base.BusinessObjects.ServiceList(Of MRxPPReadOnly))
        ' Copies each child row field by field. None of the four columns is null-tested, so all
        ' must hold values. MRx_ID is taken from the child row itself, not from the parent object
        ' being filled.
        For Each aRow As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow In rows
            Dim aMRxPPReadOnly As New MRxPPReadOnly()
            aMRxPPReadOnly.ID = aRow.ID
            aMRxPPReadOnly.MRx_ID = aRow.MRx_ID
            aMRxPPReadOnly.PPro_ID = aRow.PPro_ID
            aMRxPPReadOnly.DefaultModelIn = aRow.DefaultModelIn
            MRxPPReadOnlyList.Add(aMRxPPReadOnly) '--Add the object to the collection.  
        Next
    End Sub


    '--Update tables with the object values.
    Private Sub UpdatetableMRxPPReadOnlyRow(ByVal row As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow, ByVal obj As MRxPPReadOnly)
        ' Writes all four columns from the object, including the ID key, so the same helper serves
        ' both a freshly created row and an existing row found by that ID.
        row.ID = obj.ID
        row.MRx_ID = obj.MRx_ID
        row.PPro_ID = obj.PPro_ID
        row.DefaultModelIn = obj.DefaultModelIn
    End Sub

    'Delete table rows based on the delete list
    Private Sub DeletetableMRxPPReadOnlyRow(ByVal MRxPPReadOnlyList As Base.BusinessObjects.ServiceList(Of MRxPPReadOnly), ByVal tableMRxPPReadOnly As FoodRulesReadOnlyDataset.MRxPPReadOnlyDataTable)
        ' Each object in this list is matched to its row by ID, and an ID with no row is skipped,
        ' so applying the same list twice has no further effect. DataRow.Delete removes a row
        ' still in the Added state outright, but only marks other rows Deleted, so a later adapter
        ' update can issue the delete.
        For Each aMRxPPReadOnly As MRxPPReadOnly In MRxPPReadOnlyList
            Dim aRow As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow
            aRow = tableMRxPPReadOnly.FindByID(aMRxPPReadOnly.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableMRxPPReadOnlyRow(ByVal rows As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow())
        ' This overload takes rows straight from a parent's child accessor and deletes each one
        ' with no lookup. DataRow.Delete behaves the same way for Added and for existing rows as
        ' in the list overload.
        For Each aRow As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadMRxPPReadOnlyList(ByVal MRxPPReadOnlyList As Base.BusinessObjects.ServiceList(Of MRxPPReadOnly), ByVal MRxPPReadOnlyDeletedList As Base.BusinessObjects.ServiceList(Of MRxPPReadOnly), ByVal tableMRxPPReadOnly As FoodRulesReadOnlyDataset.MRxPPReadOnlyDataTable)
        ' Reconciles the live list with the table. Select Case True runs only the first matching
        ' branch, so an object flagged both new and changed takes the new branch. An object
        ' flagged neither is left untouched.
        For Each aMRxPPReadOnly As MRxPPReadOnly In MRxPPReadOnlyList
            Select Case True
                Case aMRxPPReadOnly.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow
                    ' FindByID looks up the row by the table's key and returns Nothing when none
                    ' matches. A new object whose ID already has a row overwrites that row,
                    ' because adding a second row with the same ID would violate the key.
                    aRow = tableMRxPPReadOnly.FindByID(aMRxPPReadOnly.ID)
                    If aRow Is Nothing Then
                        ' NewRow creates a detached row with the table's schema. The row is filled
                        ' before AddMRxPPReadOnlyRow attaches it, so the key is already set when
                        ' the row joins the table.
                        aRow = DirectCast(tableMRxPPReadOnly.NewRow, FoodRulesReadOnlyDataset.MRxPPReadOnlyRow)
                        UpdatetableMRxPPReadOnlyRow(aRow, aMRxPPReadOnly)
                        tableMRxPPReadOnly.AddMRxPPReadOnlyRow(aRow)
                    Else
                        UpdatetableMRxPPReadOnlyRow(aRow, aMRxPPReadOnly)
                    End If
                Case aMRxPPReadOnly.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.MRxPPReadOnlyRow
                    ' A changed object whose row is no longer in the table is skipped silently, so
                    ' this branch never recreates a row.
                    aRow = tableMRxPPReadOnly.FindByID(aMRxPPReadOnly.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableMRxPPReadOnlyRow(aRow, aMRxPPReadOnly)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableMRxPPReadOnlyRow(MRxPPReadOnlyDeletedList, tableMRxPPReadOnly)
    End Sub
    ''' <summary>
    ''' Builds one profile per row. It then fills three independent child lists from three relations
    ''' of the same row: food rules, models and food changes.
    ''' </summary>
    Private Sub LoadPProfileReadOnly(ByVal tablePProfileReadOnly As FoodRulesReadOnlyDataset.PProfileReadOnlyDataTable)
        For Each aRow As FoodRulesReadOnlyDataset.PProfileReadOnlyRow In tablePProfileReadOnly.Rows
            Dim aPProfileReadOnly As New PProfileReadOnly()
            aPProfileReadOnly.ID = aRow.ID
            ' ParticipantTypeCd, SpecialDietIn and MultiplesIn are read unguarded, so they must be
            ' present in every profile row.
            aPProfileReadOnly.ParticipantTypeCd = aRow.ParticipantTypeCd
            aPProfileReadOnly.SpecialDietIn = aRow.SpecialDietIn
            aPProfileReadOnly.MultiplesIn = aRow.MultiplesIn
            ' MinAgeMoNr and MaxAgeMoNr are optional, and each becomes Nothing on its own when
            ' null. A row may therefore carry one bound without the other.
            If aRow.IsMinAgeMoNrNull Then
                aPProfileReadOnly.MinAgeMoNr = Nothing
            Else
                aPProfileReadOnly.MinAgeMoNr = aRow.MinAgeMoNr
            End If
            If aRow.IsMaxAgeMoNrNull Then
                aPProfileReadOnly.MaxAgeMoNr = Nothing
            Else
                aPProfileReadOnly.MaxAgeMoNr = aRow.MaxAgeMoNr
            End If
            aPProfileReadOnly.FoodPackageSwitchIn = aRow.FoodPackageSwitchIn
            aPProfileReadOnly.Status = aRow.Status
            ' A null BFLevelCd becomes String.Empty rather than Nothing, so code reading this
            ' string property never receives Nothing from this loader.
            If aRow.IsBFLevelCdNull Then
                aPProfileReadOnly.BFLevelCd = String.Empty
            Else
                aPProfileReadOnly.BFLevelCd = aRow.BFLevelCd
            End If
            aPProfileReadOnly.CombineAverageIn = aRow.CombineAverageIn
            ' Each child loader receives only this row's related rows, so a profile's lists never
            ' hold rows that belong to another profile. The three calls touch disjoint lists, so
            ' their order does not matter.
            LoadFoodRuleForProfile(aRow.GetFoodRuleForProfileRows(), aPProfileReadOnly.FoodRuleForProfileList())
            LoadModelForProfile(aRow.GetModelForProfileRows(), aPProfileReadOnly.ModelForProfileList())
            LoadFoodChange(aRow.GetFoodChangeRows(), aPProfileReadOnly.FoodChangeList())
            _entity.PProfileReadOnlyList.Add(aPProfileReadOnly)
        Next
    End Sub
    ''' <summary>
    ''' The constraint numbers, Name, FoodRuleID and the two dates are read unguarded and must be
    ''' present. ProfileID comes from the joined row, not from the profile object being filled.
    ''' </summary>
    Private Sub LoadFoodRuleForProfile(ByVal rows As FoodRulesReadOnlyDataset.FoodRuleForProfileRow(), ByVal FoodRuleForProfileList As Base.BusinessObjects.ServiceList(Of FoodRuleForProfile))
        For Each aRow As FoodRulesReadOnlyDataset.FoodRuleForProfileRow In rows
            Dim aFoodRuleForProfile As New FoodRuleForProfile()
            aFoodRuleForProfile.ProfileID = aRow.ProfileID
            aFoodRuleForProfile.MaxConstraintNr = aRow.MaxConstraintNr
            aFoodRuleForProfile.Partial2ConstraintNr = aRow.Partial2ConstraintNr
            aFoodRuleForProfile.Partial1ConstraintNr = aRow.Partial1ConstraintNr
            aFoodRuleForProfile.Name = aRow.Name
            aFoodRuleForProfile.FoodRuleID = aRow.FoodRuleID
            aFoodRuleForProfile.EffectiveDt = aRow.EffectiveDt
            aFoodRuleForProfile.EndDt = aRow.EndDt
            ' The nested FoodInFoodRule rows are loaded before the rule is added, so the object is
            ' already complete when it joins the profile's list.
            LoadFoodInFoodRule(aRow.GetFoodInFoodRuleRows(), aFoodRuleForProfile.FoodInFoodRuleList())
            FoodRuleForProfileList.Add(aFoodRuleForProfile)
        Next
    End Sub
    Private Sub LoadFoodInFoodRule(ByVal rows As FoodRulesReadOnlyDataset.FoodInFoodRuleRow(), ByVal FoodInFoodRuleList As Base.BusinessObjects.ServiceList(Of FoodInFoodRule))
        ' A leaf loader with one optional column: a null UnitsPerContainer becomes Nothing, and
        ' FoodRuleID and ContainerID must be present.
        For Each aRow As FoodRulesReadOnlyDataset.FoodInFoodRuleRow In rows
            Dim aFoodInFoodRule As New FoodInFoodRule()
            aFoodInFoodRule.FoodRuleID = aRow.FoodRuleID
            aFoodInFoodRule.ContainerID = aRow.ContainerID
            If aRow.IsUnitsPerContainerNull Then
                aFoodInFoodRule.UnitsPerContainer = Nothing
            Else
                aFoodInFoodRule.UnitsPerContainer = aRow.UnitsPerContainer
            End If
            FoodInFoodRuleList.Add(aFoodInFoodRule)
        Next
    End Sub
    ''' <summary>
    ''' Applies the same null handling as the MRx loader to the six optional check counts. It also
    ''' copies DisplaySeqNr, DefaultModelIn, ProfileID and ModelRxID, all read unguarded, and nests
    ''' FoodInModel rows beneath each model.
    ''' </summary>
    Private Sub LoadModelForProfile(ByVal rows As FoodRulesReadOnlyDataset.ModelForProfileRow(), ByVal ModelForProfileList As Base.BusinessObjects.ServiceList(Of ModelForProfile))
        For Each aRow As FoodRulesReadOnlyDataset.ModelForProfileRow In rows
            Dim aModelForProfile As New ModelForProfile()
            aModelForProfile.Name = aRow.Name
            If aRow.IsFullChecksNrNull Then
                aModelForProfile.FullChecksNr = Nothing
            Else
                aModelForProfile.FullChecksNr = aRow.FullChecksNr
            End If
            If aRow.IsPartial2ChecksNrNull Then
                aModelForProfile.Partial2ChecksNr = Nothing
            Else
                aModelForProfile.Partial2ChecksNr = aRow.Partial2ChecksNr
            End If
            If aRow.IsPartial1ChecksNrNull Then
                aModelForProfile.Partial1ChecksNr = Nothing
            Else
                aModelForProfile.Partial1ChecksNr = aRow.Partial1ChecksNr
            End If
            aModelForProfile.DisplaySeqNr = aRow.DisplaySeqNr
            aModelForProfile.DefaultModelIn = aRow.DefaultModelIn
            aModelForProfile.ProfileID = aRow.ProfileID
            aModelForProfile.ModelRxID = aRow.ModelRxID
            If aRow.IsFullFormulaChecksNrNull Then
                aModelForProfile.FullFormulaChecksNr = Nothing
            Else
                aModelForProfile.FullFormulaChecksNr = aRow.FullFormulaChecksNr
            End If
            ' Partial1 is tested before Partial2 here, the reverse of the MRx loader. The order
            ' has no effect because each column is read independently.
            If aRow.IsPartial1FormulaChecksNrNull Then
                aModelForProfile.Partial1FormulaChecksNr = Nothing
            Else
                aModelForProfile.Partial1FormulaChecksNr = aRow.Partial1FormulaChecksNr
            End If
            If aRow.IsPartial2FormulaChecksNrNull Then
                aModelForProfile.Partial2FormulaChecksNr = Nothing
            Else
                aModelForProfile.Partial2FormulaChecksNr = aRow.Partial2FormulaChecksNr
            End If
            aModelForProfile.EffectiveDt = aRow.EffectiveDt
            aModelForProfile.EndDt = aRow.EndDt
            ' FoodInModel rows come from this model row's own relation, so a model only ever lists
            ' the foods linked to it.
            LoadFoodInModel(aRow.GetFoodInModelRows(), aModelForProfile.FoodInModelList())
            ModelForProfileList.Add(aModelForProfile)
        Next
    End Sub
    Private Sub LoadFoodInModel(ByVal rows As FoodRulesReadOnlyDataset.FoodInModelRow(), ByVal FoodInModelList As Base.BusinessObjects.ServiceList(Of FoodInModel))
        ' The widest leaf loader. String codes that may be null become String.Empty, other
        ' optional columns become Nothing, and every remaining column, including the prorate
        ' percentages and the three item quantities, must be non-null.
        For Each aRow As FoodRulesReadOnlyDataset.FoodInModelRow In rows
            Dim aFoodInModel As New FoodInModel()
            If aRow.IsOddEvenCdNull Then
                aFoodInModel.OddEvenCd = String.Empty
            Else
                aFoodInModel.OddEvenCd = aRow.OddEvenCd
            End If
            ' FIDc, ContainerID, InfantFoodIn, AutoSplitAcrossFIIn, FC_ID and the category columns
            ' are read unguarded. A null in any of them stops the whole load.
            aFoodInModel.FIDc = aRow.FIDc
            aFoodInModel.ContainerID = aRow.ContainerID
            If aRow.IsFormulaTypeCdNull Then
                aFoodInModel.FormulaTypeCd = String.Empty
            Else
                aFoodInModel.FormulaTypeCd = aRow.FormulaTypeCd
            End If
            aFoodInModel.InfantFoodIn = aRow.InfantFoodIn
            aFoodInModel.AutoSplitAcrossFIIn = aRow.AutoSplitAcrossFIIn
            aFoodInModel.FC_ID = aRow.FC_ID
            aFoodInModel.SubCategoryNr = aRow.SubCategoryNr
            aFoodInModel.ModelRxID = aRow.ModelRxID
            aFoodInModel.ProductName = aRow.ProductName
            aFoodInModel.CategoryName = aRow.CategoryName
            aFoodInModel.CategoryNr = aRow.CategoryNr
            aFoodInModel.FormulaIn = aRow.FormulaIn
            If aRow.IsExemptInfantFormulaInNull Then
                aFoodInModel.ExemptInfantFormulaIn = Nothing
            Else
                aFoodInModel.ExemptInfantFormulaIn = aRow.ExemptInfantFormulaIn
            End If
            If aRow.IsMedicalFoodInNull Then
                aFoodInModel.MedicalFoodIn = Nothing
            Else
                aFoodInModel.MedicalFoodIn = aRow.MedicalFoodIn
            End If
            aFoodInModel.UOMCd = aRow.UOMCd
            aFoodInModel.CategoryID = aRow.CategoryID
            aFoodInModel.DirectShipCandidateIn = aRow.DirectShipCandidateIn
            If aRow.IsContainerSizeCdNull Then
                aFoodInModel.ContainerSizeCd = String.Empty
            Else
                aFoodInModel.ContainerSizeCd = aRow.ContainerSizeCd
            End If
            If aRow.IsCashValueVoucherInNull Then
                aFoodInModel.CashValueVoucherIn = Nothing
            Else
                aFoodInModel.CashValueVoucherIn = aRow.CashValueVoucherIn
            End If
            If aRow.IsStartFINrNull Then
                aFoodInModel.StartFINr = Nothing
            Else
                aFoodInModel.StartFINr = aRow.StartFINr
            End If
            ' MinimumIssuanceNr is required while MultiplierIssuanceNr is optional, the same split
            ' the product loader applies to those two columns.
            aFoodInModel.MinimumIssuanceNr = aRow.MinimumIssuanceNr
            If aRow.IsMultiplierIssuanceNrNull Then
                aFoodInModel.MultiplierIssuanceNr = Nothing
            Else
                aFoodInModel.MultiplierIssuanceNr = aRow.MultiplierIssuanceNr
            End If
            aFoodInModel.CombineAverageIn = aRow.CombineAverageIn
            aFoodInModel.ProrateToZeroIn = aRow.ProrateToZeroIn
            aFoodInModel.Prorate2Pct = aRow.Prorate2Pct
            aFoodInModel.Prorate1Pct = aRow.Prorate1Pct
            aFoodInModel.FullItemQt = aRow.FullItemQt
            aFoodInModel.Partial2ItemQt = aRow.Partial2ItemQt
            aFoodInModel.Partial1ItemQt = aRow.Partial1ItemQt
            aFoodInModel.DecimalBasedIssuanceCd = aRow.DecimalBasedIssuanceCd
            FoodInModelList.Add(aFoodInModel)
        Next
    End Sub
    Private Sub LoadFoodChange(ByVal rows As FoodRulesReadOnlyDataset.FoodChangeRow(), ByVal FoodChangeList As Base.BusinessObjects.ServiceList(Of FoodChange))
        ' Copies four required columns per change row. PPro_ID and PCon_ID are taken from the row,
        ' not from the profile object being filled.
        For Each aRow As FoodRulesReadOnlyDataset.FoodChangeRow In rows
            Dim aFoodChange As New FoodChange()
            aFoodChange.PPro_ID = aRow.PPro_ID
            aFoodChange.PCon_ID = aRow.PCon_ID
            aFoodChange.ChangeTypeCd = aRow.ChangeTypeCd
            aFoodChange.ChangeQt = aRow.ChangeQt
            FoodChangeList.Add(aFoodChange)
        Next
    End Sub
    Private Sub LoadProductReadOnly(ByVal tableProductReadOnly As FoodRulesReadOnlyDataset.ProductReadOnlyDataTable)
        ' One product per row, each carrying two child lists: containers, which nest further, and
        ' FRProd links.
        For Each aRow As FoodRulesReadOnlyDataset.ProductReadOnlyRow In tableProductReadOnly.Rows
            Dim aProductReadOnly As New ProductReadOnly()
            aProductReadOnly.ID = aRow.ID
            aProductReadOnly.FC_ID = aRow.FC_ID
            aProductReadOnly.Name = aRow.Name
            aProductReadOnly.SubCategoryNr = aRow.SubCategoryNr
            aProductReadOnly.UOMCd = aRow.UOMCd
            If aRow.IsFormulaTypeCdNull Then
                aProductReadOnly.FormulaTypeCd = String.Empty
            Else
                aProductReadOnly.FormulaTypeCd = aRow.FormulaTypeCd
            End If
            aProductReadOnly.InfantFoodIn = aRow.InfantFoodIn
            aProductReadOnly.AutoSplitAcrossFIIn = aRow.AutoSplitAcrossFIIn
            ' A null Man_ID becomes Guid.Empty, so Man_ID on the object always holds a Guid. Code
            ' reading it must treat Guid.Empty as no value.
            If aRow.IsMan_IDNull Then
                aProductReadOnly.Man_ID = Guid.Empty
            Else
                aProductReadOnly.Man_ID = aRow.Man_ID
            End If
            aProductReadOnly.MinimumIssuanceNr = aRow.MinimumIssuanceNr
            If aRow.IsMultiplierIssuanceNrNull Then
                aProductReadOnly.MultiplierIssuanceNr = Nothing
            Else
                aProductReadOnly.MultiplierIssuanceNr = aRow.MultiplierIssuanceNr
            End If
            aProductReadOnly.DecimalBasedIssuanceCd = aRow.DecimalBasedIssuanceCd
            aProductReadOnly.EffectiveDt = aRow.EffectiveDt
            aProductReadOnly.EndDt = aRow.EndDt
            aProductReadOnly.ShortName = aRow.ShortName
            If aRow.IsBundlePreferenceNrNull Then
                aProductReadOnly.BundlePreferenceNr = Nothing
            Else
                aProductReadOnly.BundlePreferenceNr = aRow.BundlePreferenceNr
            End If
            ' Containers are loaded first and FRProd links second. Both come from this product
            ' row's relations, so neither depends on the other.
            LoadProdContainerReadOnly(aRow.GetProdContainerReadOnlyRows(), aProductReadOnly.ProdContainerReadOnlyList())
            LoadFRProdReadOnly(aRow.GetFRProdReadOnlyRows(), aProductReadOnly.FRProdReadOnlyList())
            _entity.ProductReadOnlyList.Add(aProductReadOnly)
        Next
    End Sub
    Private Sub LoadProdContainerReadOnly(ByVal rows As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow(), ByVal ProdContainerReadOnlyList As Base.BusinessObjects.ServiceList(Of ProdContainerReadOnly))
        ' Each container gathers three child lists before it is added: MPContainer rows, detail
        ' products with their own nested lists, and FI rebate rates. MPContainer rows also carry
        ' MRx_ID, but they are loaded only here, under their container.
        For Each aRow As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow In rows
            Dim aProdContainerReadOnly As New ProdContainerReadOnly()
            aProdContainerReadOnly.ID = aRow.ID
            aProdContainerReadOnly.Prod_ID = aRow.Prod_ID
            aProdContainerReadOnly.UnitsPerContainerNr = aRow.UnitsPerContainerNr
            If aRow.IsContainerSizeCdNull Then
                aProdContainerReadOnly.ContainerSizeCd = String.Empty
            Else
                aProdContainerReadOnly.ContainerSizeCd = aRow.ContainerSizeCd
            End If
            aProdContainerReadOnly.FIDc = aRow.FIDc
            If aRow.IsPreparedSizeNrNull Then
                aProdContainerReadOnly.PreparedSizeNr = Nothing
            Else
                aProdContainerReadOnly.PreparedSizeNr = aRow.PreparedSizeNr
            End If
            ' A null OPCon_ID is stored as Guid.Empty. UpdatetableProdContainerReadOnlyRow turns
            ' Guid.Empty back into a null column, so a null survives a load followed by a write.
            If aRow.IsOPCon_IDNull Then
                aProdContainerReadOnly.OPCon_ID = Guid.Empty
            Else
                aProdContainerReadOnly.OPCon_ID = aRow.OPCon_ID
            End If
            If aRow.IsOPCon_OptEquivalentRtNull Then
                aProdContainerReadOnly.OPCon_OptEquivalentRt = Nothing
            Else
                aProdContainerReadOnly.OPCon_OptEquivalentRt = aRow.OPCon_OptEquivalentRt
            End If
            If aRow.IsMaxOverridePriceAmtNull Then
                aProdContainerReadOnly.MaxOverridePriceAmt = Nothing
            Else
                aProdContainerReadOnly.MaxOverridePriceAmt = aRow.MaxOverridePriceAmt
            End If
            If aRow.IsMinOverridePriceAmtNull Then
                aProdContainerReadOnly.MinOverridePriceAmt = Nothing
            Else
                aProdContainerReadOnly.MinOverridePriceAmt = aRow.MinOverridePriceAmt
            End If
            aProdContainerReadOnly.DirectShipCandidateIn = aRow.DirectShipCandidateIn
            aProdContainerReadOnly.PriceResendIn = aRow.PriceResendIn
            aProdContainerReadOnly.CombineAverageIn = aRow.CombineAverageIn
            aProdContainerReadOnly.ProrateToZeroIn = aRow.ProrateToZeroIn
            aProdContainerReadOnly.Prorate2Pct = aRow.Prorate2Pct
            aProdContainerReadOnly.Prorate1Pct = aRow.Prorate1Pct
            aProdContainerReadOnly.EffectiveDt = aRow.EffectiveDt
            aProdContainerReadOnly.EndDt = aRow.EndDt
            aProdContainerReadOnly.AllowWithInfantIn = aRow.AllowWithInfantIn
            ' All three child loaders read from this container row's relations. Detail products in
            ' turn load their rebate rates and peer-group prices before joining this container's
            ' list.
            LoadMPContainerReadOnly(aRow.GetMPContainerReadOnlyRows(), aProdContainerReadOnly.MPContainerReadOnlyList())
            LoadDetailProductReadOnly(aRow.GetDetailProductReadOnlyRows(), aProdContainerReadOnly.DetailProductReadOnlyList())
            LoadFIRebateRateRO(aRow.GetFIRebateRateRORows(), aProdContainerReadOnly.FIRebateRateROList())
            ProdContainerReadOnlyList.Add(aProdContainerReadOnly)
        Next
    End Sub
    Private Sub UpdatetableProdContainerReadOnlyRow(ByVal row As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow, ByVal obj As ProdContainerReadOnly)
        ' The reverse of the container loader for scalar columns only. Child lists are not written
        ' here; LoadProdContainerReadOnlyList reconciles them separately.
        row.ID = obj.ID
        row.Prod_ID = obj.Prod_ID
        row.UnitsPerContainerNr = obj.UnitsPerContainerNr
        ' String.IsNullOrEmpty treats Nothing and an empty string alike, so both are written as a
        ' null column. For example, a row loaded with a null ContainerSizeCd gets String.Empty on
        ' the object and a null column again on write.
        If Not String.IsNullOrEmpty(obj.ContainerSizeCd) Then
            row.ContainerSizeCd = obj.ContainerSizeCd
        Else
            row.SetContainerSizeCdNull()
        End If
        row.FIDc = obj.FIDc
        If obj.PreparedSizeNr.HasValue Then
            row.PreparedSizeNr = obj.PreparedSizeNr.Value
        Else
            row.SetPreparedSizeNrNull()
        End If
        ' Both a missing value and Guid.Empty map to a null OPCon_ID, so a Guid is written only
        ' when it is a non-empty value.
        If obj.OPCon_ID.HasValue Then
            If Not obj.OPCon_ID.Equals(Guid.Empty) Then
                row.OPCon_ID = obj.OPCon_ID.Value
            Else
                row.SetOPCon_IDNull()
            End If
        Else
            row.SetOPCon_IDNull()
        End If
        ' Each optional number follows the same pattern: if HasValue, the value is written;
        ' otherwise the column's SetXNull method stores DBNull.
        If obj.OPCon_OptEquivalentRt.HasValue Then
            row.OPCon_OptEquivalentRt = obj.OPCon_OptEquivalentRt.Value
        Else
            row.SetOPCon_OptEquivalentRtNull()
        End If
        If obj.MaxOverridePriceAmt.HasValue Then
            row.MaxOverridePriceAmt = obj.MaxOverridePriceAmt.Value
        Else
            row.SetMaxOverridePriceAmtNull()
        End If
        If obj.MinOverridePriceAmt.HasValue Then
            row.MinOverridePriceAmt = obj.MinOverridePriceAmt.Value
        Else
            row.SetMinOverridePriceAmtNull()
        End If
        row.DirectShipCandidateIn = obj.DirectShipCandidateIn
        row.PriceResendIn = obj.PriceResendIn
        row.CombineAverageIn = obj.CombineAverageIn
        row.ProrateToZeroIn = obj.ProrateToZeroIn
        row.Prorate2Pct = obj.Prorate2Pct
        row.Prorate1Pct = obj.Prorate1Pct
        row.EffectiveDt = obj.EffectiveDt
        row.EndDt = obj.EndDt
        row.AllowWithInfantIn = obj.AllowWithInfantIn
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableProdContainerReadOnlyRow(ByVal ProdContainerReadOnlyList As Base.BusinessObjects.ServiceList(Of ProdContainerReadOnly), ByVal tableProdContainerReadOnly As FoodRulesReadOnlyDataset.ProdContainerReadOnlyDataTable)
        ' Before a container row is marked deleted, its FI rebate rows are deleted through the
        ' relation, so no rebate row is left referring to a removed container. Only the rebate
        ' children are cascaded here.
        For Each aProdContainerReadOnly As ProdContainerReadOnly In ProdContainerReadOnlyList
            Dim aRow As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow
            aRow = tableProdContainerReadOnly.FindByID(aProdContainerReadOnly.ID)
            If Not aRow Is Nothing Then
                DeletetableFIRebateRateRORow(aRow.GetFIRebateRateRORows())
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableProdContainerReadOnlyRow(ByVal rows As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow())
        ' The same cascade as the list overload, applied to rows that are already in hand, with no
        ' lookup by ID.
        For Each aRow As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow In rows
            DeletetableFIRebateRateRORow(aRow.GetFIRebateRateRORows())
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadProdContainerReadOnlyList(ByVal ProdContainerReadOnlyList As Base.BusinessObjects.ServiceList(Of ProdContainerReadOnly), ByVal ProdContainerReadOnlyDeletedList As Base.BusinessObjects.ServiceList(Of ProdContainerReadOnly), ByVal tableProdContainerReadOnly As FoodRulesReadOnlyDataset.ProdContainerReadOnlyDataTable)
        ' A two-level reconcile. The container is upserted as in the other list helpers; then, if
        ' a row for it now exists, its rebate list is reconciled into the same dataset. Containers
        ' in the deleted list are cascaded after the loop.
        For Each aProdContainerReadOnly As ProdContainerReadOnly In ProdContainerReadOnlyList
            Select Case True
                Case aProdContainerReadOnly.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow
                    aRow = tableProdContainerReadOnly.FindByID(aProdContainerReadOnly.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableProdContainerReadOnly.NewRow, FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow)
                        UpdatetableProdContainerReadOnlyRow(aRow, aProdContainerReadOnly)
                        tableProdContainerReadOnly.AddProdContainerReadOnlyRow(aRow)
                    Else
                        UpdatetableProdContainerReadOnlyRow(aRow, aProdContainerReadOnly)
                    End If
                Case aProdContainerReadOnly.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow
                    aRow = tableProdContainerReadOnly.FindByID(aProdContainerReadOnly.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableProdContainerReadOnlyRow(aRow, aProdContainerReadOnly)
                    End If
            End Select
            ' aRow is scoped to each Case block, so the row is looked up again here. For example,
            ' a container flagged neither new nor changed that has one new rebate rate gets no
            ' container write, but its row is found and the rebate row is added. A changed
            ' container with no row gets neither write.
            Dim aRow2 As FoodRulesReadOnlyDataset.ProdContainerReadOnlyRow
            aRow2 = tableProdContainerReadOnly.FindByID(aProdContainerReadOnly.ID)
            If Not aRow2 Is Nothing Then
                ' The rebate table is reached through the container table's owning DataSet. The
                ' container table must therefore belong to a FoodRulesReadOnlyDataset, because a
                ' standalone table has no DataSet to reach it through.
                Dim tableFIRebateRateRO As FoodRulesReadOnlyDataset.FIRebateRateRODataTable = DirectCast(tableProdContainerReadOnly.DataSet, FoodRulesReadOnlyDataset).FIRebateRateRO
                LoadFIRebateRateROList(aProdContainerReadOnly.FIRebateRateROList, aProdContainerReadOnly.FIRebateRateRODeletedList, tableFIRebateRateRO)
            End If
        Next

        '--Remove objects
        DeletetableProdContainerReadOnlyRow(ProdContainerReadOnlyDeletedList, tableProdContainerReadOnly)
    End Sub
    Private Sub LoadMPContainerReadOnly(ByVal rows As FoodRulesReadOnlyDataset.MPContainerReadOnlyRow(), ByVal MPContainerReadOnlyList As Base.BusinessObjects.ServiceList(Of MPContainerReadOnly))
        ' A leaf loader. The keys and the three item quantities are required; a null OddEvenCd
        ' becomes String.Empty and a null StartFINr becomes Nothing.
        For Each aRow As FoodRulesReadOnlyDataset.MPContainerReadOnlyRow In rows
            Dim aMPContainerReadOnly As New MPContainerReadOnly()
            aMPContainerReadOnly.ID = aRow.ID
            aMPContainerReadOnly.MRx_ID = aRow.MRx_ID
            aMPContainerReadOnly.PCon_ID = aRow.PCon_ID
            aMPContainerReadOnly.FullItemQt = aRow.FullItemQt
            aMPContainerReadOnly.Partial2ItemQt = aRow.Partial2ItemQt
            aMPContainerReadOnly.Partial1ItemQt = aRow.Partial1ItemQt
            If aRow.IsOddEvenCdNull Then
                aMPContainerReadOnly.OddEvenCd = String.Empty
            Else
                aMPContainerReadOnly.OddEvenCd = aRow.OddEvenCd
            End If
            If aRow.IsStartFINrNull Then
                aMPContainerReadOnly.StartFINr = Nothing
            Else
                aMPContainerReadOnly.StartFINr = aRow.StartFINr
            End If
            MPContainerReadOnlyList.Add(aMPContainerReadOnly)
        Next
    End Sub
    Private Sub LoadDetailProductReadOnly(ByVal rows As FoodRulesReadOnlyDataset.DetailProductReadOnlyRow(), ByVal DetailProductReadOnlyList As Base.BusinessObjects.ServiceList(Of DetailProductReadOnly))
        ' Optional values become Nothing, the code strings ContainerSizeCd, UnitofMeasureCd and
        ' TypeCd become String.Empty, and a null Man_ID becomes Guid.Empty. Description,
        ' GenericIn, the two dates, SentIn, HidePricesFromVendorIn and the Insert and Modify
        ' columns are read unguarded and must be present.
        For Each aRow As FoodRulesReadOnlyDataset.DetailProductReadOnlyRow In rows
            Dim aDetailProductReadOnly As New DetailProductReadOnly()
            aDetailProductReadOnly.ID = aRow.ID
            aDetailProductReadOnly.PCon_ID = aRow.PCon_ID
            aDetailProductReadOnly.Description = aRow.Description
            If aRow.IsUPCNull Then
                aDetailProductReadOnly.UPC = Nothing
            Else
                aDetailProductReadOnly.UPC = aRow.UPC
            End If
            If aRow.IsUnitofMeasureCdNull Then
                aDetailProductReadOnly.UnitofMeasureCd = String.Empty
            Else
                aDetailProductReadOnly.UnitofMeasureCd = aRow.UnitofMeasureCd
            End If
            If aRow.IsPackageSizeNull Then
                aDetailProductReadOnly.PackageSize = Nothing
            Else
                aDetailProductReadOnly.PackageSize = aRow.PackageSize
            End If
            If aRow.IsBenefitQtyNull Then
                aDetailProductReadOnly.BenefitQty = Nothing
            Else
                aDetailProductReadOnly.BenefitQty = aRow.BenefitQty
            End If
            If aRow.IsBenefitDescriptionNull Then
                aDetailProductReadOnly.BenefitDescription = Nothing
            Else
                aDetailProductReadOnly.BenefitDescription = aRow.BenefitDescription
            End If
            If aRow.IsQuantityNull Then
                aDetailProductReadOnly.Quantity = Nothing
            Else
                aDetailProductReadOnly.Quantity = aRow.Quantity
            End If
            If aRow.IsExcludeInNull Then
                aDetailProductReadOnly.ExcludeIn = Nothing
            Else
                aDetailProductReadOnly.ExcludeIn = aRow.ExcludeIn
            End If
            aDetailProductReadOnly.GenericIn = aRow.GenericIn
            If aRow.IsContainerSizeCdNull Then
                aDetailProductReadOnly.ContainerSizeCd = String.Empty
            Else
                aDetailProductReadOnly.ContainerSizeCd = aRow.ContainerSizeCd
            End If
            If aRow.IsStoredUPCNull Then
                aDetailProductReadOnly.StoredUPC = Nothing
            Else
                aDetailProductReadOnly.StoredUPC = aRow.StoredUPC
            End If
            If aRow.IsTypeCdNull Then
                aDetailProductReadOnly.TypeCd = String.Empty
            Else
                aDetailProductReadOnly.TypeCd = aRow.TypeCd
            End If
            aDetailProductReadOnly.EffectiveDt = aRow.EffectiveDt
            aDetailProductReadOnly.EndDt = aRow.EndDt
            aDetailProductReadOnly.SentIn = aRow.SentIn
            If aRow.IsSentDtTmNull Then
                aDetailProductReadOnly.SentDtTm = Nothing
            Else
                aDetailProductReadOnly.SentDtTm = aRow.SentDtTm
            End If
            If aRow.IsMan_IDNull Then
                aDetailProductReadOnly.Man_ID = Guid.Empty
            Else
                aDetailProductReadOnly.Man_ID = aRow.Man_ID
            End If
            aDetailProductReadOnly.HidePricesFromVendorIn = aRow.HidePricesFromVendorIn
            aDetailProductReadOnly.InsertStfpID = aRow.InsertStfpID
            aDetailProductReadOnly.InsertDt = aRow.InsertDt
            aDetailProductReadOnly.ModifyStfpID = aRow.ModifyStfpID
            aDetailProductReadOnly.ModifyDt = aRow.ModifyDt
            ' Rebate rates and peer-group prices are loaded from this detail row's relations
            ' before the object is added to the container's list.
            LoadUPCRebateRateRO(aRow.GetUPCRebateRateRORows(), aDetailProductReadOnly.UPCRebateRateROList())
            LoadDetailProductPeerGroupReadOnly(aRow.GetDetailProductPeerGroupReadOnlyRows(), aDetailProductReadOnly.DetailProductPeerGroupReadOnlyList())
            DetailProductReadOnlyList.Add(aDetailProductReadOnly)
        Next
    End Sub
    Private Sub LoadUPCRebateRateRO(ByVal rows As FoodRulesReadOnlyDataset.UPCRebateRateRORow(), ByVal UPCRebateRateROList As Base.BusinessObjects.ServiceList(Of UPCRebateRateRO))
        ' All three value columns are optional, including EffectiveDt and EndDt, which may be null
        ' here, unlike the dates on the parent rows. Each null becomes Nothing.
        For Each aRow As FoodRulesReadOnlyDataset.UPCRebateRateRORow In rows
            Dim aUPCRebateRateRO As New UPCRebateRateRO()
            aUPCRebateRateRO.ID = aRow.ID
            aUPCRebateRateRO.DP_ID = aRow.DP_ID
            If aRow.IsRebateRtNull Then
                aUPCRebateRateRO.RebateRt = Nothing
            Else
                aUPCRebateRateRO.RebateRt = aRow.RebateRt
            End If
            If aRow.IsEffectiveDtNull Then
                aUPCRebateRateRO.EffectiveDt = Nothing
            Else
                aUPCRebateRateRO.EffectiveDt = aRow.EffectiveDt
            End If
            If aRow.IsEndDtNull Then
                aUPCRebateRateRO.EndDt = Nothing
            Else
                aUPCRebateRateRO.EndDt = aRow.EndDt
            End If
            UPCRebateRateROList.Add(aUPCRebateRateRO)
        Next
    End Sub
    Private Sub UpdatetableUPCRebateRateRORow(ByVal row As FoodRulesReadOnlyDataset.UPCRebateRateRORow, ByVal obj As UPCRebateRateRO)
        ' Writes ID and DP_ID as given and maps each missing value back to a column null, so a
        ' load followed by an update leaves a null column null.
        row.ID = obj.ID
        row.DP_ID = obj.DP_ID
        If obj.RebateRt.HasValue Then
            row.RebateRt = obj.RebateRt.Value
        Else
            row.SetRebateRtNull()
        End If
        If obj.EffectiveDt.HasValue Then
            row.EffectiveDt = obj.EffectiveDt.Value
        Else
            row.SetEffectiveDtNull()
        End If
        If obj.EndDt.HasValue Then
            row.EndDt = obj.EndDt.Value
        Else
            row.SetEndDtNull()
        End If
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableUPCRebateRateRORow(ByVal UPCRebateRateROList As Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal tableUPCRebateRateRO As FoodRulesReadOnlyDataset.UPCRebateRateRODataTable)
        ' Deleted objects are matched to rows by ID. An ID that is already gone from the table is
        ' ignored.
        For Each aUPCRebateRateRO As UPCRebateRateRO In UPCRebateRateROList
            Dim aRow As FoodRulesReadOnlyDataset.UPCRebateRateRORow
            aRow = tableUPCRebateRateRO.FindByID(aUPCRebateRateRO.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableUPCRebateRateRORow(ByVal rows As FoodRulesReadOnlyDataset.UPCRebateRateRORow())
        ' Deletes each given row with no existence check; the rows come from a parent's child
        ' accessor.
        For Each aRow As FoodRulesReadOnlyDataset.UPCRebateRateRORow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadUPCRebateRateROList(ByVal UPCRebateRateROList As Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal UPCRebateRateRODeletedList As Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal tableUPCRebateRateRO As FoodRulesReadOnlyDataset.UPCRebateRateRODataTable)
        ' The deleted list is applied after all upserts. For example, an object in both the live
        ' list as new and the deleted list is first added as a row, and then removed entirely,
        ' because Delete on an Added row drops it from the table.
        For Each aUPCRebateRateRO As UPCRebateRateRO In UPCRebateRateROList
            Select Case True
                Case aUPCRebateRateRO.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.UPCRebateRateRORow
                    aRow = tableUPCRebateRateRO.FindByID(aUPCRebateRateRO.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableUPCRebateRateRO.NewRow, FoodRulesReadOnlyDataset.UPCRebateRateRORow)
                        UpdatetableUPCRebateRateRORow(aRow, aUPCRebateRateRO)
                        tableUPCRebateRateRO.AddUPCRebateRateRORow(aRow)
                    Else
                        UpdatetableUPCRebateRateRORow(aRow, aUPCRebateRateRO)
                    End If
                Case aUPCRebateRateRO.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.UPCRebateRateRORow
                    aRow = tableUPCRebateRateRO.FindByID(aUPCRebateRateRO.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableUPCRebateRateRORow(aRow, aUPCRebateRateRO)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableUPCRebateRateRORow(UPCRebateRateRODeletedList, tableUPCRebateRateRO)
    End Sub
    Private Sub LoadDetailProductPeerGroupReadOnly(ByVal rows As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow(), ByVal DetailProductPeerGroupReadOnlyList As Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly))
        ' PriceAmt, Factor, EffectiveDt, SentIn and the Insert and Modify columns are required.
        ' SubCatLevelIn, StandardDeviation and SentDtTm become Nothing when null.
        For Each aRow As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow In rows
            Dim aDetailProductPeerGroupReadOnly As New DetailProductPeerGroupReadOnly()
            aDetailProductPeerGroupReadOnly.ID = aRow.ID
            aDetailProductPeerGroupReadOnly.DP_ID = aRow.DP_ID
            aDetailProductPeerGroupReadOnly.PG_ID = aRow.PG_ID
            If aRow.IsSubCatLevelInNull Then
                aDetailProductPeerGroupReadOnly.SubCatLevelIn = Nothing
            Else
                aDetailProductPeerGroupReadOnly.SubCatLevelIn = aRow.SubCatLevelIn
            End If
            aDetailProductPeerGroupReadOnly.PriceAmt = aRow.PriceAmt
            If aRow.IsStandardDeviationNull Then
                aDetailProductPeerGroupReadOnly.StandardDeviation = Nothing
            Else
                aDetailProductPeerGroupReadOnly.StandardDeviation = aRow.StandardDeviation
            End If
            aDetailProductPeerGroupReadOnly.Factor = aRow.Factor
            aDetailProductPeerGroupReadOnly.EffectiveDt = aRow.EffectiveDt
            aDetailProductPeerGroupReadOnly.SentIn = aRow.SentIn
            If aRow.IsSentDtTmNull Then
                aDetailProductPeerGroupReadOnly.SentDtTm = Nothing
            Else
                aDetailProductPeerGroupReadOnly.SentDtTm = aRow.SentDtTm
            End If
            aDetailProductPeerGroupReadOnly.InsertDt = aRow.InsertDt
            aDetailProductPeerGroupReadOnly.InsertStfpID = aRow.InsertStfpID
            aDetailProductPeerGroupReadOnly.ModifyDt = aRow.ModifyDt
            aDetailProductPeerGroupReadOnly.ModifyStfpID = aRow.ModifyStfpID
            DetailProductPeerGroupReadOnlyList.Add(aDetailProductPeerGroupReadOnly)
        Next
    End Sub
    Private Sub UpdatetableDetailProductPeerGroupReadOnlyRow(ByVal row As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow, ByVal obj As DetailProductPeerGroupReadOnly)
        ' Also stamps times on write. A new object gets InsertDt and ModifyDt from two separate
        ' DateTime.UtcNow calls. A changed existing object keeps its InsertDt and gets a fresh
        ' ModifyDt. An unchanged object keeps both values.
        row.ID = obj.ID
        row.DP_ID = obj.DP_ID
        row.PG_ID = obj.PG_ID
        If obj.SubCatLevelIn.HasValue Then
            row.SubCatLevelIn = obj.SubCatLevelIn.Value
        Else
            row.SetSubCatLevelInNull()
        End If
        row.PriceAmt = obj.PriceAmt
        If obj.StandardDeviation.HasValue Then
            row.StandardDeviation = obj.StandardDeviation.Value
        Else
            row.SetStandardDeviationNull()
        End If
        row.Factor = obj.Factor
        row.EffectiveDt = obj.EffectiveDt
        row.SentIn = obj.SentIn
        If obj.SentDtTm.HasValue Then
            row.SentDtTm = obj.SentDtTm.Value
        Else
            row.SetSentDtTmNull()
        End If
        ' For a new object, the InsertDt it carries is replaced by the current UTC time, so a
        ' value set on it beforehand is never written.
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.InsertStfpID = obj.InsertStfpID
        ' Or evaluates both flags, and either flag being set refreshes ModifyDt. InsertStfpID and
        ' ModifyStfpID are always copied as given.
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        row.ModifyStfpID = obj.ModifyStfpID
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableDetailProductPeerGroupReadOnlyRow(ByVal DetailProductPeerGroupReadOnlyList As Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly), ByVal tableDetailProductPeerGroupReadOnly As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyDataTable)
        For Each aDetailProductPeerGroupReadOnly As DetailProductPeerGroupReadOnly In DetailProductPeerGroupReadOnlyList
            Dim aRow As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow
            aRow = tableDetailProductPeerGroupReadOnly.FindByID(aDetailProductPeerGroupReadOnly.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableDetailProductPeerGroupReadOnlyRow(ByVal rows As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow())
        For Each aRow As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadDetailProductPeerGroupReadOnlyList(ByVal DetailProductPeerGroupReadOnlyList As Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly), ByVal DetailProductPeerGroupReadOnlyDeletedList As Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly), ByVal tableDetailProductPeerGroupReadOnly As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyDataTable)
        ' Because the update helper stamps times, an object that takes the isNew branch while a
        ' row with its ID already exists still has both InsertDt and ModifyDt on that row reset to
        ' now.
        For Each aDetailProductPeerGroupReadOnly As DetailProductPeerGroupReadOnly In DetailProductPeerGroupReadOnlyList
            Select Case True
                Case aDetailProductPeerGroupReadOnly.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow
                    aRow = tableDetailProductPeerGroupReadOnly.FindByID(aDetailProductPeerGroupReadOnly.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableDetailProductPeerGroupReadOnly.NewRow, FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow)
                        UpdatetableDetailProductPeerGroupReadOnlyRow(aRow, aDetailProductPeerGroupReadOnly)
                        tableDetailProductPeerGroupReadOnly.AddDetailProductPeerGroupReadOnlyRow(aRow)
                    Else
                        UpdatetableDetailProductPeerGroupReadOnlyRow(aRow, aDetailProductPeerGroupReadOnly)
                    End If
                Case aDetailProductPeerGroupReadOnly.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.DetailProductPeerGroupReadOnlyRow
                    aRow = tableDetailProductPeerGroupReadOnly.FindByID(aDetailProductPeerGroupReadOnly.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableDetailProductPeerGroupReadOnlyRow(aRow, aDetailProductPeerGroupReadOnly)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableDetailProductPeerGroupReadOnlyRow(DetailProductPeerGroupReadOnlyDeletedList, tableDetailProductPeerGroupReadOnly)
    End Sub
    Private Sub LoadFIRebateRateRO(ByVal rows As FoodRulesReadOnlyDataset.FIRebateRateRORow(), ByVal FIRebateRateROList As Base.BusinessObjects.ServiceList(Of FIRebateRateRO))
        ' A null RebateInvoiceDc becomes Nothing here rather than String.Empty. RebateRt and both
        ' dates are optional and also become Nothing.
        For Each aRow As FoodRulesReadOnlyDataset.FIRebateRateRORow In rows
            Dim aFIRebateRateRO As New FIRebateRateRO()
            aFIRebateRateRO.ID = aRow.ID
            aFIRebateRateRO.PCon_ID = aRow.PCon_ID
            If aRow.IsRebateRtNull Then
                aFIRebateRateRO.RebateRt = Nothing
            Else
                aFIRebateRateRO.RebateRt = aRow.RebateRt
            End If
            If aRow.IsRebateInvoiceDcNull Then
                aFIRebateRateRO.RebateInvoiceDc = Nothing
            Else
                aFIRebateRateRO.RebateInvoiceDc = aRow.RebateInvoiceDc
            End If
            If aRow.IsEffectiveDtNull Then
                aFIRebateRateRO.EffectiveDt = Nothing
            Else
                aFIRebateRateRO.EffectiveDt = aRow.EffectiveDt
            End If
            If aRow.IsEndDtNull Then
                aFIRebateRateRO.EndDt = Nothing
            Else
                aFIRebateRateRO.EndDt = aRow.EndDt
            End If
            FIRebateRateROList.Add(aFIRebateRateRO)
        Next
    End Sub
    Private Sub UpdatetableFIRebateRateRORow(ByVal row As FoodRulesReadOnlyDataset.FIRebateRateRORow, ByVal obj As FIRebateRateRO)
        row.ID = obj.ID
        row.PCon_ID = obj.PCon_ID
        If obj.RebateRt.HasValue Then
            row.RebateRt = obj.RebateRt.Value
        Else
            row.SetRebateRtNull()
        End If
        ' IsNullOrEmpty treats the Nothing set by the loader and an empty string alike, and both
        ' are written back as a null column.
        If Not String.IsNullOrEmpty(obj.RebateInvoiceDc) Then
            row.RebateInvoiceDc = obj.RebateInvoiceDc
        Else
            row.SetRebateInvoiceDcNull()
        End If
        If obj.EffectiveDt.HasValue Then
            row.EffectiveDt = obj.EffectiveDt.Value
        Else
            row.SetEffectiveDtNull()
        End If
        If obj.EndDt.HasValue Then
            row.EndDt = obj.EndDt.Value
        Else
            row.SetEndDtNull()
        End If
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableFIRebateRateRORow(ByVal FIRebateRateROList As Base.BusinessObjects.ServiceList(Of FIRebateRateRO), ByVal tableFIRebateRateRO As FoodRulesReadOnlyDataset.FIRebateRateRODataTable)
        ' Matches deleted rebate objects to rows by ID alone. A missing row is skipped, and the
        ' object's PCon_ID plays no part in the match.
        For Each aFIRebateRateRO As FIRebateRateRO In FIRebateRateROList
            Dim aRow As FoodRulesReadOnlyDataset.FIRebateRateRORow
            aRow = tableFIRebateRateRO.FindByID(aFIRebateRateRO.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableFIRebateRateRORow(ByVal rows As FoodRulesReadOnlyDataset.FIRebateRateRORow())
        For Each aRow As FoodRulesReadOnlyDataset.FIRebateRateRORow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadFIRebateRateROList(ByVal FIRebateRateROList As Base.BusinessObjects.ServiceList(Of FIRebateRateRO), ByVal FIRebateRateRODeletedList As Base.BusinessObjects.ServiceList(Of FIRebateRateRO), ByVal tableFIRebateRateRO As FoodRulesReadOnlyDataset.FIRebateRateRODataTable)
        ' Works on the whole rebate table, not on one container's rows. Rows are matched by ID
        ' only, and PCon_ID is written from the object, so the object's PCon_ID decides which
        ' container the row points to.
        For Each aFIRebateRateRO As FIRebateRateRO In FIRebateRateROList
            Select Case True
                Case aFIRebateRateRO.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.FIRebateRateRORow
                    aRow = tableFIRebateRateRO.FindByID(aFIRebateRateRO.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableFIRebateRateRO.NewRow, FoodRulesReadOnlyDataset.FIRebateRateRORow)
                        UpdatetableFIRebateRateRORow(aRow, aFIRebateRateRO)
                        tableFIRebateRateRO.AddFIRebateRateRORow(aRow)
                    Else
                        UpdatetableFIRebateRateRORow(aRow, aFIRebateRateRO)
                    End If
                Case aFIRebateRateRO.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.FIRebateRateRORow
                    aRow = tableFIRebateRateRO.FindByID(aFIRebateRateRO.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableFIRebateRateRORow(aRow, aFIRebateRateRO)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableFIRebateRateRORow(FIRebateRateRODeletedList, tableFIRebateRateRO)
    End Sub
    Private Sub LoadFRProdReadOnly(ByVal rows As FoodRulesReadOnlyDataset.FRProdReadOnlyRow(), ByVal FRProdReadOnlyList As Base.BusinessObjects.ServiceList(Of FRProdReadOnly))
        ' Loaded only under its product, although each row also carries FDR_ID. All four columns
        ' are required.
        For Each aRow As FoodRulesReadOnlyDataset.FRProdReadOnlyRow In rows
            Dim aFRProdReadOnly As New FRProdReadOnly()
            aFRProdReadOnly.ID = aRow.ID
            aFRProdReadOnly.FDR_ID = aRow.FDR_ID
            aFRProdReadOnly.Prod_ID = aRow.Prod_ID
            aFRProdReadOnly.NutritionalEqNr = aRow.NutritionalEqNr
            FRProdReadOnlyList.Add(aFRProdReadOnly)
        Next
    End Sub
    Private Sub UpdatetableFRProdReadOnlyRow(ByVal row As FoodRulesReadOnlyDataset.FRProdReadOnlyRow, ByVal obj As FRProdReadOnly)
        ' A straight copy of four columns. None is nullable, so no null mapping is needed.
        row.ID = obj.ID
        row.FDR_ID = obj.FDR_ID
        row.Prod_ID = obj.Prod_ID
        row.NutritionalEqNr = obj.NutritionalEqNr
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableFRProdReadOnlyRow(ByVal FRProdReadOnlyList As Base.BusinessObjects.ServiceList(Of FRProdReadOnly), ByVal tableFRProdReadOnly As FoodRulesReadOnlyDataset.FRProdReadOnlyDataTable)
        For Each aFRProdReadOnly As FRProdReadOnly In FRProdReadOnlyList
            Dim aRow As FoodRulesReadOnlyDataset.FRProdReadOnlyRow
            aRow = tableFRProdReadOnly.FindByID(aFRProdReadOnly.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableFRProdReadOnlyRow(ByVal rows As FoodRulesReadOnlyDataset.FRProdReadOnlyRow())
        For Each aRow As FoodRulesReadOnlyDataset.FRProdReadOnlyRow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadFRProdReadOnlyList(ByVal FRProdReadOnlyList As Base.BusinessObjects.ServiceList(Of FRProdReadOnly), ByVal FRProdReadOnlyDeletedList As Base.BusinessObjects.ServiceList(Of FRProdReadOnly), ByVal tableFRProdReadOnly As FoodRulesReadOnlyDataset.FRProdReadOnlyDataTable)
        ' The same reconcile pattern. Because the row holds only keys and NutritionalEqNr, a
        ' changed object rewrites the whole row.
        For Each aFRProdReadOnly As FRProdReadOnly In FRProdReadOnlyList
            Select Case True
                Case aFRProdReadOnly.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.FRProdReadOnlyRow
                    aRow = tableFRProdReadOnly.FindByID(aFRProdReadOnly.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableFRProdReadOnly.NewRow, FoodRulesReadOnlyDataset.FRProdReadOnlyRow)
                        UpdatetableFRProdReadOnlyRow(aRow, aFRProdReadOnly)
                        tableFRProdReadOnly.AddFRProdReadOnlyRow(aRow)
                    Else
                        UpdatetableFRProdReadOnlyRow(aRow, aFRProdReadOnly)
                    End If
                Case aFRProdReadOnly.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.FRProdReadOnlyRow
                    aRow = tableFRProdReadOnly.FindByID(aFRProdReadOnly.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableFRProdReadOnlyRow(aRow, aFRProdReadOnly)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableFRProdReadOnlyRow(FRProdReadOnlyDeletedList, tableFRProdReadOnly)
    End Sub
    Private Sub LoadFoodRuleReadOnly(ByVal tableFoodRuleReadOnly As FoodRulesReadOnlyDataset.FoodRuleReadOnlyDataTable)
        ' One rule per row with its FRPP links nested. Name, the constraint numbers and both dates
        ' are required.
        For Each aRow As FoodRulesReadOnlyDataset.FoodRuleReadOnlyRow In tableFoodRuleReadOnly.Rows
            Dim aFoodRuleReadOnly As New FoodRuleReadOnly()
            aFoodRuleReadOnly.ID = aRow.ID
            aFoodRuleReadOnly.Name = aRow.Name
            aFoodRuleReadOnly.MaxConstraintNr = aRow.MaxConstraintNr
            aFoodRuleReadOnly.Partial2ConstraintNr = aRow.Partial2ConstraintNr
            aFoodRuleReadOnly.Partial1ConstraintNr = aRow.Partial1ConstraintNr
            aFoodRuleReadOnly.EffectiveDt = aRow.EffectiveDt
            aFoodRuleReadOnly.EndDt = aRow.EndDt
            LoadFRPPReadOnly(aRow.GetFRPPReadOnlyRows(), aFoodRuleReadOnly.FRPPReadOnlyList())
            _entity.FoodRuleReadOnlyList.Add(aFoodRuleReadOnly)
        Next
    End Sub
    Private Sub LoadFRPPReadOnly(ByVal rows As FoodRulesReadOnlyDataset.FRPPReadOnlyRow(), ByVal FRPPReadOnlyList As Base.BusinessObjects.ServiceList(Of FRPPReadOnly))
        ' Loaded only under its food rule, although each row also carries PPro_ID. All four
        ' columns, including Status, are required.
        For Each aRow As FoodRulesReadOnlyDataset.FRPPReadOnlyRow In rows
            Dim aFRPPReadOnly As New FRPPReadOnly()
            aFRPPReadOnly.ID = aRow.ID
            aFRPPReadOnly.FDR_ID = aRow.FDR_ID
            aFRPPReadOnly.PPro_ID = aRow.PPro_ID
            aFRPPReadOnly.Status = aRow.Status
            FRPPReadOnlyList.Add(aFRPPReadOnly)
        Next
    End Sub
    Private Sub UpdatetableFRPPReadOnlyRow(ByVal row As FoodRulesReadOnlyDataset.FRPPReadOnlyRow, ByVal obj As FRPPReadOnly)
        ' Copies all four columns including Status, so a status change on the object reaches the
        ' row through the isChanged branch of LoadFRPPReadOnlyList.
        row.ID = obj.ID
        row.FDR_ID = obj.FDR_ID
        row.PPro_ID = obj.PPro_ID
        row.Status = obj.Status
    End Sub
    'Delete table rows based on the delete list
    Private Sub DeletetableFRPPReadOnlyRow(ByVal FRPPReadOnlyList As Base.BusinessObjects.ServiceList(Of FRPPReadOnly), ByVal tableFRPPReadOnly As FoodRulesReadOnlyDataset.FRPPReadOnlyDataTable)
        For Each aFRPPReadOnly As FRPPReadOnly In FRPPReadOnlyList
            Dim aRow As FoodRulesReadOnlyDataset.FRPPReadOnlyRow
            aRow = tableFRPPReadOnly.FindByID(aFRPPReadOnly.ID)
            If Not aRow Is Nothing Then
                aRow.Delete()
            End If
        Next
    End Sub
    'Delete table rows based on the child delete list
    Private Sub DeletetableFRPPReadOnlyRow(ByVal rows As FoodRulesReadOnlyDataset.FRPPReadOnlyRow())
        For Each aRow As FoodRulesReadOnlyDataset.FRPPReadOnlyRow In rows
            aRow.Delete()
        Next
    End Sub

    'Update the tables
    Private Sub LoadFRPPReadOnlyList(ByVal FRPPReadOnlyList As Base.BusinessObjects.ServiceList(Of FRPPReadOnly), ByVal FRPPReadOnlyDeletedList As Base.BusinessObjects.ServiceList(Of FRPPReadOnly), ByVal tableFRPPReadOnly As FoodRulesReadOnlyDataset.FRPPReadOnlyDataTable)
        ' Upserts run first and deletions last. A deleted row that was Added during this call
        ' disappears, while a row that came from the database stays in the table marked Deleted
        ' until changes are accepted or sent.
        For Each aFRPPReadOnly As FRPPReadOnly In FRPPReadOnlyList
            Select Case True
                Case aFRPPReadOnly.isNew
                    Dim aRow As FoodRulesReadOnlyDataset.FRPPReadOnlyRow
                    aRow = tableFRPPReadOnly.FindByID(aFRPPReadOnly.ID)
                    If aRow Is Nothing Then
                        aRow = DirectCast(tableFRPPReadOnly.NewRow, FoodRulesReadOnlyDataset.FRPPReadOnlyRow)
                        UpdatetableFRPPReadOnlyRow(aRow, aFRPPReadOnly)
                        tableFRPPReadOnly.AddFRPPReadOnlyRow(aRow)
                    Else
                        UpdatetableFRPPReadOnlyRow(aRow, aFRPPReadOnly)
                    End If
                Case aFRPPReadOnly.isChanged
                    Dim aRow As FoodRulesReadOnlyDataset.FRPPReadOnlyRow
                    aRow = tableFRPPReadOnly.FindByID(aFRPPReadOnly.ID)
                    If Not aRow Is Nothing Then
                        UpdatetableFRPPReadOnlyRow(aRow, aFRPPReadOnly)
                    End If
            End Select
        Next

        '--Remove objects
        DeletetableFRPPReadOnlyRow(FRPPReadOnlyDeletedList, tableFRPPReadOnly)
    End Sub
    Private Sub LoadFoodCategoryReadOnly(ByVal tableFoodCategoryReadOnly As FoodRulesReadOnlyDataset.FoodCategoryReadOnlyDataTable)
        ' A flat loader with no child lists. The three optional flags become Nothing, and ID,
        ' Name, CategoryNr, FormulaIn, ShortName and both dates are required.
        For Each aRow As FoodRulesReadOnlyDataset.FoodCategoryReadOnlyRow In tableFoodCategoryReadOnly.Rows
            Dim aFoodCategoryReadOnly As New FoodCategoryReadOnly()
            aFoodCategoryReadOnly.ID = aRow.ID
            aFoodCategoryReadOnly.Name = aRow.Name
            aFoodCategoryReadOnly.CategoryNr = aRow.CategoryNr
            aFoodCategoryReadOnly.FormulaIn = aRow.FormulaIn
            If aRow.IsExemptInfantFormulaInNull Then
                aFoodCategoryReadOnly.ExemptInfantFormulaIn = Nothing
            Else
                aFoodCategoryReadOnly.ExemptInfantFormulaIn = aRow.ExemptInfantFormulaIn
            End If
            If aRow.IsMedicalFoodInNull Then
                aFoodCategoryReadOnly.MedicalFoodIn = Nothing
            Else
                aFoodCategoryReadOnly.MedicalFoodIn = aRow.MedicalFoodIn
            End If
            If aRow.IsCashValueVoucherInNull Then
                aFoodCategoryReadOnly.CashValueVoucherIn = Nothing
            Else
                aFoodCategoryReadOnly.CashValueVoucherIn = aRow.CashValueVoucherIn
            End If
            aFoodCategoryReadOnly.ShortName = aRow.ShortName
            aFoodCategoryReadOnly.EffectiveDt = aRow.EffectiveDt
            aFoodCategoryReadOnly.EndDt = aRow.EndDt
            _entity.FoodCategoryReadOnlyList.Add(aFoodCategoryReadOnly)
        Next
    End Sub
    Private Sub LoadWICFormulaLevelReadOnly(ByVal tableWICFormulaLevelReadOnly As FoodRulesReadOnlyDataset.WICFormulaLevelReadOnlyDataTable)
        ' A flat loader. Only WICFormulaLevelCd is optional and becomes String.Empty, so the two
        ' MinAgeMoNr and MaxAgeMoNr bounds, MinOunceNr, MaxOunceNr and WICFormulaFormsCd must be
        ' present in every row.
        For Each aRow As FoodRulesReadOnlyDataset.WICFormulaLevelReadOnlyRow In tableWICFormulaLevelReadOnly.Rows
            Dim aWICFormulaLevelReadOnly As New WICFormulaLevelReadOnly()
            aWICFormulaLevelReadOnly.ID = aRow.ID
            aWICFormulaLevelReadOnly.MinAgeMoNr = aRow.MinAgeMoNr
            aWICFormulaLevelReadOnly.MaxAgeMoNr = aRow.MaxAgeMoNr
            aWICFormulaLevelReadOnly.WICFormulaFormsCd = aRow.WICFormulaFormsCd
            aWICFormulaLevelReadOnly.MinOunceNr = aRow.MinOunceNr
            aWICFormulaLevelReadOnly.MaxOunceNr = aRow.MaxOunceNr
            If aRow.IsWICFormulaLevelCdNull Then
                aWICFormulaLevelReadOnly.WICFormulaLevelCd = String.Empty
            Else
                aWICFormulaLevelReadOnly.WICFormulaLevelCd = aRow.WICFormulaLevelCd
            End If
            _entity.WICFormulaLevelReadOnlyList.Add(aWICFormulaLevelReadOnly)
        Next
    End Sub
    Private Sub LoadInvalidDetailProductReadOnly(ByVal tableInvalidDetailProductReadOnly As FoodRulesReadOnlyDataset.InvalidDetailProductReadOnlyDataTable)
        ' The smallest loader: only ID and UPCPLUNumber are copied, both required, and each object
        ' is appended straight to the entity with no child list.
        For Each aRow As FoodRulesReadOnlyDataset.InvalidDetailProductReadOnlyRow In tableInvalidDetailProductReadOnly.Rows
            Dim aInvalidDetailProductReadOnly As New InvalidDetailProductReadOnly()
            aInvalidDetailProductReadOnly.ID = aRow.ID
            aInvalidDetailProductReadOnly.UPCPLUNumber = aRow.UPCPLUNumber
            _entity.InvalidDetailProductReadOnlyList.Add(aInvalidDetailProductReadOnly)
        Next
    End Sub
End Class
