' Turns a typed DetailProductReadOnlyDataset into a DetailProductReadOnlyDatasetEntity graph.
' LoadDatasetIntoCollection creates a fresh entity in _entity and walks every product row. For
' each row it builds a DetailProductReadOnly, fills its peer-group and UPC rebate child lists from
' the row's related rows, and appends it to the entity. The private UPCRebateRateRO helpers go the
' opposite way: they copy object values into rows, insert or update by ID, and delete rows named
' in a deleted list. Option Strict Off allows the implicit DataRow-to-typed-row conversions used
' below.
Option Strict Off
Imports TALMEBEX.Services.FoodManagement.Datasets.DetailProductReadOnlyDataset
Imports TALMEBEX.Services.Base.BusinessObjects

Public Class DetailProductReadOnlyConvertor

    ''' <summary>
    ''' Shared state for the loaders, which append to this entity's lists, so it must be set before
    ''' LoadDetailProductReadOnly runs.
    ''' </summary>
    Private _entity As DetailProductReadOnlyDatasetEntity

    Public Overridable Property Entity() As DetailProductReadOnlyDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal Value As DetailProductReadOnlyDatasetEntity)
            _entity = Value
        End Set
    End Property

#Region " Get Methods "

    ''' <summary>
    ''' Each call replaces _entity, so results from earlier calls are not mixed in, and the returned
    ''' object is also what Entity returns afterwards. An empty table yields an entity with an empty
    ''' list.
    ''' </summary>
    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As Datasets.DetailProductReadOnlyDataset) As DetailProductReadOnlyDatasetEntity
        _entity = New DetailProductReadOnlyDatasetEntity

        ' get the DetailProductReadOnly table.
        Dim tableDetailProductReadOnly As DetailProductReadOnlyDataTable = _
            thisDataset.DetailProductReadOnly

        LoadDetailProductReadOnly(tableDetailProductReadOnly)

        Return _entity

    End Function

    ''' <summary>
    ''' Only stores the given entity in _entity, so it becomes what Entity returns; thisDataset is
    ''' not read or written by this method.
    ''' </summary>
    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As Datasets.DetailProductReadOnlyDataset, ByVal entity As DetailProductReadOnlyDatasetEntity)
        _entity = entity

    End Sub

#End Region
#Region " Get Methods "

    ''' <summary>
    ''' Null-checked columns get a fallback. The code columns TypeCd, UnitofMeasureCd and
    ''' ContainerSizeCd become String.Empty, Man_ID becomes Guid.Empty, and the rest become Nothing.
    ''' Columns read without a check must be non-null, because typed-row accessors throw
    ''' StrongTypingException on a null column.
    ''' </summary>
    Private Sub LoadDetailProductReadOnly(ByVal tableDetailProductReadOnly As DetailProductReadOnlyDataTable)
        For Each row As DetailProductReadOnlyRow In tableDetailProductReadOnly.Rows

            Dim obj As New DetailProductReadOnly
            obj.ID = row.ID
            obj.PCon_ID = row.PCon_ID
            obj.Description = row.Description
            ' UPC and StoredUPC get Nothing when null, unlike the code columns below, which get
            ' String.Empty.
            If row.IsUPCNull Then
                obj.UPC = Nothing
            Else
                obj.UPC = row.UPC
            End If
            If row.IsStoredUPCNull Then
                obj.StoredUPC = Nothing
            Else
                obj.StoredUPC = row.StoredUPC
            End If
            If row.IsTypeCdNull Then
                obj.TypeCd = String.Empty
            Else
                obj.TypeCd = row.TypeCd
            End If
            If row.IsUnitofMeasureCdNull Then
                obj.UnitofMeasureCd = String.Empty
            Else
                obj.UnitofMeasureCd = row.UnitofMeasureCd
            End If
            If row.IsPackageSizeNull Then
                obj.PackageSize = Nothing
            Else
                obj.PackageSize = row.PackageSize
            End If
            If row.IsBenefitQtyNull Then
                obj.BenefitQty = Nothing
            Else
                obj.BenefitQty = row.BenefitQty
            End If
            If row.IsBenefitDescriptionNull Then
                obj.BenefitDescription = Nothing
            Else
                obj.BenefitDescription = row.BenefitDescription
            End If
            If row.IsQuantityNull Then
                obj.Quantity = Nothing
            Else
                obj.Quantity = row.Quantity
            End If
            If row.IsExcludeInNull Then
                obj.ExcludeIn = Nothing
            Else
                obj.ExcludeIn = row.ExcludeIn
            End If
            obj.GenericIn = row.GenericIn
            ' Guid.Empty serves as the empty value here, because Man_ID is not declared nullable
            ' on the row side.
            If row.IsMan_IDNull Then
                obj.Man_ID = Guid.Empty
            Else
                obj.Man_ID = row.Man_ID
            End If
            If row.IsContainerSizeCdNull Then
                obj.ContainerSizeCd = String.Empty
            Else
                obj.ContainerSizeCd = row.ContainerSizeCd
            End If

            obj.EffectiveDt = row.EffectiveDt
            obj.EndDt = row.EndDt
            obj.SentIn = row.SentIn
            If row.IsSentDtTmNull Then
                obj.SentDtTm = Nothing
            Else
                obj.SentDtTm = row.SentDtTm
            End If
            obj.HidePricesFromVendorIn = row.HidePricesFromVendorIn
            obj.InsertStfpID = row.InsertStfpID
            obj.InsertDt = row.InsertDt
            obj.ModifyStfpID = row.ModifyStfpID
            obj.ModifyDt = row.ModifyDt
            ' Child rows come through the dataset relations, so only rows linked to this product
            ' row are loaded. They go into lists owned by obj before obj is added to the entity.
            LoadDetailProductPeerGroupReadOnly(row.GetDetailProductPeerGroupReadOnlyRows, obj.DetailProductPeerGroupReadOnlyList)
            LoadUPCRebateRateRO(row.GetUPCRebateRateRORows, obj.UPCRebateRateROList)
            _entity.DetailProductReadOnlyList.Add(obj)
        Next

    End Sub

    ''' <summary>
    ''' Appends to the supplied list without clearing it. Only SubCatLevelIn, StandardDeviation and
    ''' SentDtTm are null-checked, so the other columns must hold values.
    ''' </summary>
    Private Sub LoadDetailProductPeerGroupReadOnly(ByVal rows() As DetailProductPeerGroupReadOnlyRow, ByVal DetailProductPeerGroupReadOnlyList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of DetailProductPeerGroupReadOnly))
        For Each row As DetailProductPeerGroupReadOnlyRow In rows
            Dim obj As New DetailProductPeerGroupReadOnly
            obj.ID = row.ID
            obj.DP_ID = row.DP_ID
            obj.PG_ID = row.PG_ID
            If row.IsSubCatLevelInNull Then
                obj.SubCatLevelIn = Nothing
            Else
                obj.SubCatLevelIn = row.SubCatLevelIn
            End If
            obj.PriceAmt = row.PriceAmt
            If row.IsStandardDeviationNull Then
                obj.StandardDeviation = Nothing
            Else
                obj.StandardDeviation = row.StandardDeviation
            End If
            obj.Factor = row.Factor
            obj.EffectiveDt = row.EffectiveDt
            obj.SentIn = row.SentIn
            If row.IsSentDtTmNull Then
                obj.SentDtTm = Nothing
            Else
                obj.SentDtTm = row.SentDtTm
            End If
            obj.InsertDt = row.InsertDt
            obj.InsertStfpID = row.InsertStfpID
            obj.ModifyDt = row.ModifyDt
            obj.ModifyStfpID = row.ModifyStfpID
            DetailProductPeerGroupReadOnlyList.Add(obj)
        Next
    End Sub

    ''' <summary>
    ''' All three value columns are null-checked here, so a row with only ID and DP_ID set still
    ''' loads, with empty rate and dates.
    ''' </summary>
    Private Sub LoadUPCRebateRateRO(ByVal rows() As UPCRebateRateRORow, ByVal UPCRebateRateROList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO))
        For Each row As UPCRebateRateRORow In rows
            Dim obj As New UPCRebateRateRO
            obj.ID = row.ID
            obj.DP_ID = row.DP_ID
            If row.IsRebateRtNull Then
                obj.RebateRt = Nothing
            Else
                obj.RebateRt = row.RebateRt
            End If
            If row.IsEffectiveDtNull Then
                obj.EffectiveDt = Nothing
            Else
                obj.EffectiveDt = row.EffectiveDt
            End If
            If row.IsEndDtNull Then
                obj.EndDt = Nothing
            Else
                obj.EndDt = row.EndDt
            End If
            UPCRebateRateROList.Add(obj)
        Next
    End Sub


#End Region
#Region " table UPCRebateRateRO - set row from object "
    ''' <summary>
    ''' Reverses LoadUPCRebateRateRO: a missing HasValue becomes SetXNull(), so a database null
    ''' round-trips as null rather than as 0 or a default date.
    ''' </summary>
    Private Sub UpdatetableUPCRebateRateRORow(ByVal row As UPCRebateRateRORow, ByVal obj As UPCRebateRateRO)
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

    ''' <summary>
    ''' Looks each object up by primary key and skips IDs with no row. DataRow.Delete removes an
    ''' Added row outright and marks any other row Deleted for a later update.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateRORow(ByVal UPCRebateRateROList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal tableUPCRebateRateRO As UPCRebateRateRODataTable)
        For Each obj As UPCRebateRateRO In UPCRebateRateROList
            Dim row As UPCRebateRateRORow = tableUPCRebateRateRO.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Overload that deletes an already-fetched row array, with no ID lookup.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateRORow(ByVal rows() As UPCRebateRateRORow)
        For Each row As UPCRebateRateRORow In rows
            row.Delete()
        Next
    End Sub

#End Region
#Region " table UPCRebateRateRO - set object from row "

    ''' <summary>
    ''' Select Case True takes the first true branch, so an object that is both new and changed is
    ''' treated as an insert. For example, with A new and absent, B changed and present, C
    ''' unchanged, and D in the deleted list: A is added, B is overwritten, C is left alone, and D's
    ''' row is deleted if found. A changed object with no matching row is skipped silently.
    ''' Deletions run last, after all inserts and updates.
    ''' </summary>
    Private Sub LoadUPCRebateRateROList(ByVal UPCRebateRateROList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal UPCRebateRateRODeletedList As TALMEBEX.Services.Base.BusinessObjects.ServiceList(Of UPCRebateRateRO), ByVal tableUPCRebateRateRO As UPCRebateRateRODataTable)
        For Each obj As UPCRebateRateRO In UPCRebateRateROList
            Select Case True
                Case obj.isNew
                    ' insert a new row

                    Dim row As UPCRebateRateRORow = tableUPCRebateRateRO.FindByID(obj.ID)
                    ' A new object whose ID is already in the table updates that row in place,
                    ' because adding a second row with the same key would violate the primary key.
                    If row Is Nothing Then
                        ' NewRow returns a DataRow, which Option Strict Off narrows to the typed
                        ' row. The row is filled before it is added, so constraints are checked
                        ' against complete values.
                        row = tableUPCRebateRateRO.NewRow
                        UpdatetableUPCRebateRateRORow(row, obj)
                        tableUPCRebateRateRO.AddUPCRebateRateRORow(row)
                    Else
                        UpdatetableUPCRebateRateRORow(row, obj)
                    End If


                Case obj.isChanged
                    ' update a row

                    Dim row As UPCRebateRateRORow = tableUPCRebateRateRO.FindByID(obj.ID)
                    If Not row Is Nothing Then
                        UpdatetableUPCRebateRateRORow(row, obj)
                    End If

            End Select
        Next

        DeletetableUPCRebateRateRORow(UPCRebateRateRODeletedList, tableUPCRebateRateRO)

    End Sub
#End Region

End Class
