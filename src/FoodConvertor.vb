' Maps a FoodDataset to and from a FoodDatasetEntity object graph. LoadDatasetIntoCollection walks
' the FoodCategory, Manufacturer and PeerGroup tables and follows child-row accessors to build
' nested lists down to DetailProductPeerGroup and DetailProductAPLType objects.
' LoadCollectionIntoDataset goes the other way for the FoodCategory tree and the Manufacturer
' list. At every level it inserts or overwrites rows for items flagged isNew, updates rows for
' items flagged isChanged, descends into children only when the parent's row exists, and then
' deletes rows named in that level's deleted list, child rows before their parent. Both public
' methods set the shared _entity field that the private loaders read.
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports TALMEBEX.Services.Base.DataObjects
Imports TALMEBEX.Services.Contacts.BusinessObjects
''' <summary>
''' The private methods that touch FoodCategoryList, ManufacturerList or PeerGroupList read _entity,
''' so they depend on a public method having set it first; each public call replaces whatever entity
''' the instance held before.
''' </summary>
Public Class FoodConvertor
#Region "Property"

  ''' <summary>
  ''' Entity being filled or written out; LoadDatasetIntoCollection assigns a fresh instance and
  ''' LoadCollectionIntoDataset assigns the caller's instance, and the private loaders read this
  ''' field directly rather than through Entity.
  ''' </summary>
  Private _entity As FoodDatasetEntity

  ''' <summary>
  ''' Exposes the same object held in _entity; setting it has no effect on a later
  ''' LoadCollectionIntoDataset call, which takes its entity as a parameter and overwrites the
  ''' field.
  ''' </summary>
  Public Overridable Property Entity() As FoodDatasetEntity
    Get
      Return _entity

    End Get
    Set(ByVal Value As FoodDatasetEntity)

      _entity = Value

    End Set
  End Property

#End Region

#Region "Public Functions"

  ''' <summary>
  ''' Builds a new entity from thisDataset and returns it, and the same instance stays available
  ''' through Entity afterwards. A table with no rows adds nothing at that level, and any entity
  ''' held before the call is replaced, not merged.
  ''' </summary>
  Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As FoodDataset) As FoodDatasetEntity
    ' Replaced before any loader runs because LoadFoodCategory, LoadManufacturer and LoadPeerGroup
    ' append to the lists on _entity; reusing the previous object would append a second copy of
    ' every row on a repeated call.
    _entity = New FoodDatasetEntity
    Dim tableFoodCategory As FoodDataset.FoodCategoryDataTable = thisDataset.FoodCategory
    ' Only the top-level table is read here; Product, ProdContainer and deeper rows are reached
    ' from each FoodCategory row through its child-row accessors, so rows with no FoodCategory
    ' parent are not loaded.
    LoadFoodCategory(tableFoodCategory)
    Dim tableManufacturer As FoodDataset.ManufacturerDataTable = thisDataset.Manufacturer
    LoadManufacturer(tableManufacturer)
    Dim tablePeerGroup As FoodDataset.PeerGroupDataTable = thisDataset.PeerGroup
    ' ContainerPeerGroup and DetailProductPeerGroup rows are separate tables loaded under their
    ' containers and detail products, not from this table.
    LoadPeerGroup(tablePeerGroup)
    Return _entity
  End Function

  ''' <summary>
  ''' Writes the FoodCategory tree and the Manufacturer list of entity into thisDataset, changing
  ''' only rows whose objects are flagged isNew or isChanged or listed in a deleted list; the
  ''' PeerGroup table is not touched. Rows end up Added, Modified or Deleted in the usual DataRow
  ''' state sense.
  ''' </summary>
  Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As FoodDataset, ByVal entity As FoodDatasetEntity)
    ' Stored first because LoadFoodCategoryList and LoadManufacturerList take their lists and
    ' deleted lists from _entity, not from a parameter.
    _entity = entity

    Dim tableFoodCategory As FoodDataset.FoodCategoryDataTable = thisDataset.FoodCategory
    LoadFoodCategoryList(tableFoodCategory)
    Dim tableManufacturer As FoodDataset.ManufacturerDataTable = thisDataset.Manufacturer
    LoadManufacturerList(tableManufacturer)
  End Sub

#End Region

#Region "FoodSevice.FoodCategory private functions"

  ''' <summary>
  ''' Turns every FoodCategory row into a FoodCategory object appended to _entity.FoodCategoryList,
  ''' loading each category's Product subtree before the append so the object is complete when it
  ''' enters the list.
  ''' </summary>
  Private Sub LoadFoodCategory(ByVal tableFoodCategory As FoodDataset.FoodCategoryDataTable)

    For Each rowFoodCategory As FoodDataset.FoodCategoryRow In tableFoodCategory.Rows
      Dim objFoodCategory As New FoodCategory
      objFoodCategory.ID = rowFoodCategory.ID
      objFoodCategory.Name = rowFoodCategory.Name
      objFoodCategory.CategoryNr = rowFoodCategory.CategoryNr
      objFoodCategory.FormulaIn = rowFoodCategory.FormulaIn
      ' Optional columns are checked with the typed Is...Null test before reading, since the typed
      ' getter of a null column throws StrongTypingException; a null becomes Nothing on the
      ' object.
      If rowFoodCategory.IsExemptInfantFormulaInNull Then
        objFoodCategory.ExemptInfantFormulaIn = Nothing
      Else
        objFoodCategory.ExemptInfantFormulaIn = rowFoodCategory.ExemptInfantFormulaIn
      End If
      If rowFoodCategory.IsMedicalFoodInNull Then
        objFoodCategory.MedicalFoodIn = Nothing
      Else
        objFoodCategory.MedicalFoodIn = rowFoodCategory.MedicalFoodIn
      End If
      objFoodCategory.InsertStfpID = rowFoodCategory.InsertStfpID
      objFoodCategory.InsertDt = rowFoodCategory.InsertDt
      objFoodCategory.ModifyStfpID = rowFoodCategory.ModifyStfpID
      objFoodCategory.ModifyDt = rowFoodCategory.ModifyDt
      If rowFoodCategory.IsCashValueVoucherInNull Then
        objFoodCategory.CashValueVoucherIn = Nothing
      Else
        objFoodCategory.CashValueVoucherIn = rowFoodCategory.CashValueVoucherIn
      End If
      objFoodCategory.EffectiveDt = rowFoodCategory.EffectiveDt
      objFoodCategory.EndDt = rowFoodCategory.EndDt
      objFoodCategory.ShortName = rowFoodCategory.ShortName

      ' Products are found through this category row's relation rather than by scanning the
      ' Product table, so the list holds exactly the product rows whose parent is this category.
      Me.LoadProduct(rowFoodCategory.GetProductRows, objFoodCategory.ProductList)

      _entity.FoodCategoryList.Add(objFoodCategory)
    Next

  End Sub
  ''' <summary>
  ''' Sets every FoodCategory column from obj, which lets the same routine fill a freshly created
  ''' row and overwrite an existing one. Absent optional values become DBNull and the audit times
  ''' are stamped from the isNew and isChanged flags.
  ''' </summary>
  Private Sub UpdatetableFoodCategoryRow(ByVal row As FoodDataset.FoodCategoryRow, ByVal obj As FoodCategory)
    row.ID = obj.ID
    row.Name = obj.Name
    row.CategoryNr = obj.CategoryNr
    row.FormulaIn = obj.FormulaIn
    ' The value is only read when HasValue is True; otherwise the column is marked DBNull through
    ' the typed setter, and the same pattern repeats for every optional column below.
    If obj.ExemptInfantFormulaIn.HasValue Then
      row.ExemptInfantFormulaIn = obj.ExemptInfantFormulaIn
    Else
      row.SetExemptInfantFormulaInNull()
    End If
    If obj.MedicalFoodIn.HasValue Then
      row.MedicalFoodIn = obj.MedicalFoodIn
    Else
      row.SetMedicalFoodInNull()
    End If
    row.InsertStfpID = obj.InsertStfpID
    ' InsertDt comes from the clock only for new objects, so a new object's own InsertDt is
    ' ignored; for existing objects the stored insert time is copied back unchanged.
    If obj.isNew Then
      row.InsertDt = DateTime.UtcNow
    Else
      row.InsertDt = obj.InsertDt
    End If
    row.ModifyStfpID = obj.ModifyStfpID
    ' Example: isNew False and isChanged True keeps obj.InsertDt but sets ModifyDt to
    ' DateTime.UtcNow, while isNew True sets both to UtcNow. Times written here are UTC; values
    ' read in LoadFoodCategory are copied as stored.
    If obj.isChanged Or obj.isNew Then
      row.ModifyDt = DateTime.UtcNow
    Else
      row.ModifyDt = obj.ModifyDt
    End If
    If obj.CashValueVoucherIn.HasValue Then
      row.CashValueVoucherIn = obj.CashValueVoucherIn
    Else
      row.SetCashValueVoucherInNull()
    End If
    row.EffectiveDt = obj.EffectiveDt
    row.EndDt = obj.EndDt
    row.ShortName = obj.ShortName
  End Sub

  ''' <summary>
  ''' Deletes the rows matching the IDs of the objects in FoodCategoryList, cascading through their
  ''' Product rows first. An object whose ID has no row is skipped, so listing an item that was
  ''' never written causes no error.
  ''' </summary>
  Private Sub DeletetableFoodCategoryRow(ByVal FoodCategoryList As ServiceList(Of FoodCategory), ByVal tableFoodCategory As FoodDataset.FoodCategoryDataTable)

    ';iterate through the data-collection object.
    For Each objFoodCategory As FoodCategory In FoodCategoryList

      '; Find the current row in FoodCategory DataTable.
      Dim rowFoodCategory As FoodDataset.FoodCategoryRow = tableFoodCategory.FindByID(objFoodCategory.ID)

      If Not rowFoodCategory Is Nothing Then

        ' Child rows are fetched and deleted while the category row is still current, so the whole
        ' subtree below Product is marked deleted together with it.
        DeletetableProductRow(rowFoodCategory.GetProductRows)

        rowFoodCategory.Delete()

      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes the given category rows and their Product subtrees; unlike the list overload it does
  ''' no lookup and acts on each row it is handed.
  ''' </summary>
  Private Sub DeletetableFoodCategoryRow(ByVal rows() As FoodDataset.FoodCategoryRow)

    '; delete all the rows in the input array
    For Each rowFoodCategory As FoodDataset.FoodCategoryRow In rows
      DeletetableProductRow(rowFoodCategory.GetProductRows)

      rowFoodCategory.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes _entity.FoodCategoryList into tableFoodCategory depth first: each category row is
  ''' settled before its products are written, and the category-level deletions run only after every
  ''' listed category and its subtree have been processed.
  ''' </summary>
  Private Sub LoadFoodCategoryList(ByVal tableFoodCategory As FoodDataset.FoodCategoryDataTable)

    For Each FoodCategoryItem As FoodCategory In _entity.FoodCategoryList

      ' Select Case True runs the first Case whose expression is True, so an object that is both
      ' isNew and isChanged is treated as new; an object that is neither writes nothing at this
      ' level but may still have its children written below.
      Select Case True

        Case FoodCategoryItem.isNew
          '; Find the current row in FoodCategory DataTable.
          Dim rowFoodCategory As FoodDataset.FoodCategoryRow = tableFoodCategory.FindByID(FoodCategoryItem.ID)

          ' A new object whose ID already has a row overwrites that row instead of adding a second
          ' one, since AddFoodCategoryRow with a duplicate primary key would raise a
          ' ConstraintException.
          If rowFoodCategory Is Nothing Then
            '// if the row not present, than create a new row.
            rowFoodCategory = DirectCast(tableFoodCategory.NewRow(), FoodDataset.FoodCategoryRow)
            UpdatetableFoodCategoryRow(rowFoodCategory, FoodCategoryItem)
            tableFoodCategory.AddFoodCategoryRow(rowFoodCategory)
          Else
            ' if update then update existing row
            UpdatetableFoodCategoryRow(rowFoodCategory, FoodCategoryItem)
          End If

        ' A changed object whose row is missing is ignored rather than inserted; with no row, the
        ' FindByID check below also skips its products.
        Case FoodCategoryItem.isChanged
          '// find the current row in dataset.
          Dim rowFoodCategory As FoodDataset.FoodCategoryRow = tableFoodCategory.FindByID(FoodCategoryItem.ID)

          If Not rowFoodCategory Is Nothing Then
            ' update existing row
            UpdatetableFoodCategoryRow(rowFoodCategory, FoodCategoryItem)
          End If

      End Select


      ' Children are written only when the category's row exists after the step above. Example: an
      ' unchanged category already in the table with one new product leaves the category row alone
      ' but still adds the product row; a changed category with no row skips its whole subtree,
      ' deleted list included.
      If Not tableFoodCategory.FindByID(FoodCategoryItem.ID) Is Nothing Then
        '; Product;
        Dim tableProduct As FoodDataset.ProductDataTable = DirectCast(tableFoodCategory.DataSet, FoodDataset).Product
        ' Each category passes its own product list and deleted list, so product deletions are
        ' scoped per category.
        LoadProductList(FoodCategoryItem.ProductList, FoodCategoryItem.ProductDeletedList, tableProduct)
      End If

    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableFoodCategoryRow(_entity.FoodCategoryDeletedList, tableFoodCategory)

  End Sub
#End Region
#Region "FoodSevice.Product private functions"

  ''' <summary>
  ''' Builds Product objects from the product rows of one category and appends them to the given
  ''' list, each with its ProdContainer subtree already loaded.
  ''' </summary>
  Private Sub LoadProduct(ByVal rows() As FoodDataset.ProductRow, ByVal ProductList As ServiceList(Of Product))

    For Each rowProduct As FoodDataset.ProductRow In rows
      Dim objProduct As New Product
      objProduct.ID = rowProduct.ID
      objProduct.FC_ID = rowProduct.FC_ID
      objProduct.Name = rowProduct.Name
      objProduct.SubCategoryNr = rowProduct.SubCategoryNr
      objProduct.UOMCd = rowProduct.UOMCd
      objProduct.DecimalBasedIssuanceCd = rowProduct.DecimalBasedIssuanceCd
      ' A null FormulaTypeCd is read as String.Empty, and UpdatetableProductRow turns an empty or
      ' Nothing string back into DBNull, so the null survives a round trip.
      If rowProduct.IsFormulaTypeCdNull Then
        objProduct.FormulaTypeCd = String.Empty
      Else
        objProduct.FormulaTypeCd = rowProduct.FormulaTypeCd
      End If
      objProduct.InfantFoodIn = rowProduct.InfantFoodIn
      objProduct.AutoSplitAcrossFIIn = rowProduct.AutoSplitAcrossFIIn
      ' A null Man_ID is read as Guid.Empty; UpdatetableProductRow writes Guid.Empty or a missing
      ' value back as DBNull, keeping the two directions consistent.
      If rowProduct.IsMan_IDNull Then
        objProduct.Man_ID = Guid.Empty
      Else
        objProduct.Man_ID = rowProduct.Man_ID
      End If
      objProduct.MinimumIssuanceNr = rowProduct.MinimumIssuanceNr
      If rowProduct.IsMultiplierIssuanceNrNull Then
        objProduct.MultiplierIssuanceNr = Nothing
      Else
        objProduct.MultiplierIssuanceNr = rowProduct.MultiplierIssuanceNr
      End If
      If rowProduct.IsBundlePreferenceNrNull Then
        objProduct.BundlePreferenceNr = Nothing
      Else
        objProduct.BundlePreferenceNr = rowProduct.BundlePreferenceNr
      End If
      objProduct.InsertStfpID = rowProduct.InsertStfpID
      objProduct.InsertDt = rowProduct.InsertDt
      objProduct.ModifyStfpID = rowProduct.ModifyStfpID
      objProduct.ModifyDt = rowProduct.ModifyDt
      objProduct.EffectiveDt = rowProduct.EffectiveDt
      objProduct.EndDt = rowProduct.EndDt
      objProduct.ShortName = rowProduct.ShortName

      ' ProdContainer rows come from this product row's relation, and LoadProdContainer in turn
      ' loads their peer-group and detail-product children.
      Me.LoadProdContainer(rowProduct.GetProdContainerRows, objProduct.ProdContainerList)

      ProductList.Add(objProduct)
    Next

  End Sub
  ''' <summary>
  ''' Same contract as UpdatetableFoodCategoryRow: sets every Product column from obj, writes absent
  ''' optional values as DBNull, and stamps InsertDt and ModifyDt in UTC according to the isNew and
  ''' isChanged flags.
  ''' </summary>
  Private Sub UpdatetableProductRow(ByVal row As FoodDataset.ProductRow, ByVal obj As Product)
    row.ID = obj.ID
    row.FC_ID = obj.FC_ID
    row.Name = obj.Name
    row.SubCategoryNr = obj.SubCategoryNr
    row.UOMCd = obj.UOMCd
    row.DecimalBasedIssuanceCd = obj.DecimalBasedIssuanceCd
    ' String.IsNullOrEmpty makes an empty code and a Nothing code equivalent; either is stored as
    ' DBNull, so this method never stores FormulaTypeCd as an empty string.
    If Not String.IsNullOrEmpty(obj.FormulaTypeCd) Then
      row.FormulaTypeCd = obj.FormulaTypeCd
    Else
      row.SetFormulaTypeCdNull()
    End If
    row.InfantFoodIn = obj.InfantFoodIn
    row.AutoSplitAcrossFIIn = obj.AutoSplitAcrossFIIn
    ' Both a missing value and Guid.Empty store DBNull. Example: a Product loaded with a null
    ' Man_ID carries Guid.Empty and is written back with Man_ID null again.
    If obj.Man_ID.HasValue AndAlso Not obj.Man_ID.Equals(Guid.Empty) Then
      row.Man_ID = obj.Man_ID
    Else
      row.SetMan_IDNull()
    End If
    row.MinimumIssuanceNr = obj.MinimumIssuanceNr
    If obj.MultiplierIssuanceNr.HasValue Then
      row.MultiplierIssuanceNr = obj.MultiplierIssuanceNr
    Else
      row.SetMultiplierIssuanceNrNull()
    End If
    If obj.BundlePreferenceNr.HasValue Then
      row.BundlePreferenceNr = obj.BundlePreferenceNr
    Else
      row.SetBundlePreferenceNrNull()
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
    row.EffectiveDt = obj.EffectiveDt
    row.EndDt = obj.EndDt
    row.ShortName = obj.ShortName
  End Sub

  ''' <summary>
  ''' Deletes product rows by the IDs of the objects in ProductList, removing each found row's
  ''' ProdContainer subtree first; IDs with no row are skipped.
  ''' </summary>
  Private Sub DeletetableProductRow(ByVal ProductList As ServiceList(Of Product), ByVal tableProduct As FoodDataset.ProductDataTable)

    '; iterate through the data-collection object.
    For Each objProduct As Product In ProductList

      '; find the current row in dataset.
      Dim rowProduct As FoodDataset.ProductRow = tableProduct.FindByID(objProduct.ID)

      If Not rowProduct Is Nothing Then
        DeletetableProdContainerRow(rowProduct.GetProdContainerRows)
        rowProduct.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes the given product rows, as handed over by a category deletion, together with their
  ''' ProdContainer subtrees.
  ''' </summary>
  Private Sub DeletetableProductRow(ByVal rows() As FoodDataset.ProductRow)

    '; delete all the rows in the input array
    For Each rowProduct As FoodDataset.ProductRow In rows
        DeletetableProdContainerRow(rowProduct.GetProdContainerRows)
        rowProduct.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one category's products with the same rules as LoadFoodCategoryList: new objects insert
  ''' or overwrite by ID, changed objects update an existing row only, containers are written only
  ''' under an existing row, and the products in ProductDeletedList are deleted last.
  ''' </summary>
  Private Sub LoadProductList(ByVal ProductList As ServiceList(Of Product), ByVal ProductDeletedList As ServiceList(Of Product), ByVal tableProduct As FoodDataset.ProductDataTable)

    For Each ProductItem As Product In ProductList

      Select Case True

        Case ProductItem.isNew
          '; Find the current row in Product DataTable.
          Dim rowProduct As FoodDataset.ProductRow = tableProduct.FindByID(ProductItem.ID)

          ' Overwriting instead of adding lets the same new object be written twice without a
          ' duplicate-key error.
          If rowProduct Is Nothing Then
            '// if the row not present, than create a new row.
            rowProduct = DirectCast(tableProduct.NewRow(), FoodDataset.ProductRow)
            UpdatetableProductRow(rowProduct, ProductItem)
            tableProduct.AddProductRow(rowProduct)
          Else
            ' if update then update existing row
            UpdatetableProductRow(rowProduct, ProductItem)
          End If

        ' A changed product with no row is skipped along with its containers.
        Case ProductItem.isChanged
          '// find the current row in dataset.
          Dim rowProduct As FoodDataset.ProductRow = tableProduct.FindByID(ProductItem.ID)

          If Not rowProduct Is Nothing Then
            ' update existing row
            UpdatetableProductRow(rowProduct, ProductItem)
          End If

      End Select


      ' The guard is evaluated after the insert or update, so a product inserted in this iteration
      ' has its containers written in the same pass.
      If Not tableProduct.FindByID(ProductItem.ID) Is Nothing Then
        '; ProdContainer;
        Dim tableProdContainer As FoodDataset.ProdContainerDataTable = DirectCast(tableProduct.DataSet, FoodDataset).ProdContainer
        LoadProdContainerList(ProductItem.ProdContainerList, ProductItem.ProdContainerDeletedList, tableProdContainer)

      End If
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableProductRow(ProductDeletedList, tableProduct)

  End Sub
#End Region
#Region "FoodSevice.ProdContainer private functions"

  ''' <summary>
  ''' Builds ProdContainer objects from one product's container rows; each object gets both of its
  ''' child lists, ContainerPeerGroup and DetailProduct, before it is appended.
  ''' </summary>
  Private Sub LoadProdContainer(ByVal rows() As FoodDataset.ProdContainerRow, ByVal ProdContainerList As ServiceList(Of ProdContainer))

    For Each rowProdContainer As FoodDataset.ProdContainerRow In rows
      Dim objProdContainer As New ProdContainer
      objProdContainer.ID = rowProdContainer.ID
      objProdContainer.Prod_ID = rowProdContainer.Prod_ID
      objProdContainer.UnitsPerContainerNr = rowProdContainer.UnitsPerContainerNr
      ' A null ContainerSizeCd reads as String.Empty, matching the IsNullOrEmpty test in
      ' UpdatetableProdContainerRow that writes it back as DBNull.
      If rowProdContainer.IsContainerSizeCdNull Then
        objProdContainer.ContainerSizeCd = String.Empty
      Else
        objProdContainer.ContainerSizeCd = rowProdContainer.ContainerSizeCd
      End If
      objProdContainer.FIDc = rowProdContainer.FIDc
      If rowProdContainer.IsPreparedSizeNrNull Then
        objProdContainer.PreparedSizeNr = Nothing
      Else
        objProdContainer.PreparedSizeNr = rowProdContainer.PreparedSizeNr
      End If
      ' A null OPCon_ID reads as Guid.Empty, which UpdatetableProdContainerRow writes back as
      ' DBNull.
      If rowProdContainer.IsOPCon_IDNull Then
        objProdContainer.OPCon_ID = Guid.Empty
      Else
        objProdContainer.OPCon_ID = rowProdContainer.OPCon_ID
      End If
      If rowProdContainer.IsOPCon_OptEquivalentRtNull Then
        objProdContainer.OPCon_OptEquivalentRt = Nothing
      Else
        objProdContainer.OPCon_OptEquivalentRt = rowProdContainer.OPCon_OptEquivalentRt
      End If
      If rowProdContainer.IsMaxOverridePriceAmtNull Then
        objProdContainer.MaxOverridePriceAmt = Nothing
      Else
        objProdContainer.MaxOverridePriceAmt = rowProdContainer.MaxOverridePriceAmt
      End If
      objProdContainer.InsertStfpID = rowProdContainer.InsertStfpID
      objProdContainer.InsertDt = rowProdContainer.InsertDt
      objProdContainer.ModifyStfpID = rowProdContainer.ModifyStfpID
      objProdContainer.ModifyDt = rowProdContainer.ModifyDt
      objProdContainer.DirectShipCandidateIn = rowProdContainer.DirectShipCandidateIn
      objProdContainer.PriceResendIn = rowProdContainer.PriceResendIn
      objProdContainer.CombineAverageIn = rowProdContainer.CombineAverageIn
      objProdContainer.ProrateToZeroIn = rowProdContainer.ProrateToZeroIn
      objProdContainer.Prorate2Pct = rowProdContainer.Prorate2Pct
      objProdContainer.Prorate1Pct = rowProdContainer.Prorate1Pct
      objProdContainer.EffectiveDt = rowProdContainer.EffectiveDt
      objProdContainer.EndDt = rowProdContainer.EndDt
      If rowProdContainer.IsMinOverridePriceAmtNull Then
        objProdContainer.MinOverridePriceAmt = Nothing
      Else
        objProdContainer.MinOverridePriceAmt = rowProdContainer.MinOverridePriceAmt
      End If
      objProdContainer.AllowWithInfantIn = rowProdContainer.AllowWithInfantIn

      ' Both child collections come from this container row's relations and are filled
      ' independently of each other.
      Me.LoadContainerPeerGroup(rowProdContainer.GetContainerPeerGroupRows, objProdContainer.ContainerPeerGroupList)
      Me.LoadDetailProduct(rowProdContainer.GetDetailProductRows, objProdContainer.DetailProductList)

      ProdContainerList.Add(objProdContainer)
    Next

  End Sub
  ''' <summary>
  ''' Sets every ProdContainer column from obj; optional numeric and amount columns become DBNull
  ''' when the object's nullable value is empty, and audit times follow the same isNew and isChanged
  ''' rules as the other Updatetable methods.
  ''' </summary>
  Private Sub UpdatetableProdContainerRow(ByVal row As FoodDataset.ProdContainerRow, ByVal obj As ProdContainer)
    row.ID = obj.ID
    row.Prod_ID = obj.Prod_ID
    row.UnitsPerContainerNr = obj.UnitsPerContainerNr
    If Not String.IsNullOrEmpty(obj.ContainerSizeCd) Then
      row.ContainerSizeCd = obj.ContainerSizeCd
    Else
      row.SetContainerSizeCdNull()
    End If
    row.FIDc = obj.FIDc
    If obj.PreparedSizeNr.HasValue Then
      row.PreparedSizeNr = obj.PreparedSizeNr
    Else
      row.SetPreparedSizeNrNull()
    End If
    ' OPCon_ID is stored only when it has a value other than Guid.Empty; otherwise the column is
    ' set to DBNull.
    If obj.OPCon_ID.HasValue AndAlso Not obj.OPCon_ID.Equals(Guid.Empty) Then
      row.OPCon_ID = obj.OPCon_ID
    Else
      row.SetOPCon_IDNull()
    End If
    If obj.OPCon_OptEquivalentRt.HasValue Then
      row.OPCon_OptEquivalentRt = obj.OPCon_OptEquivalentRt
    Else
      row.SetOPCon_OptEquivalentRtNull()
    End If
    If obj.MaxOverridePriceAmt.HasValue Then
      row.MaxOverridePriceAmt = obj.MaxOverridePriceAmt
    Else
      row.SetMaxOverridePriceAmtNull()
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
    row.DirectShipCandidateIn = obj.DirectShipCandidateIn
    row.PriceResendIn = obj.PriceResendIn
    row.CombineAverageIn = obj.CombineAverageIn
    row.ProrateToZeroIn = obj.ProrateToZeroIn
    row.Prorate2Pct = obj.Prorate2Pct
    row.Prorate1Pct = obj.Prorate1Pct
    row.EffectiveDt = obj.EffectiveDt
    row.EndDt = obj.EndDt
    If obj.MinOverridePriceAmt.HasValue Then
      row.MinOverridePriceAmt = obj.MinOverridePriceAmt
    Else
      row.SetMinOverridePriceAmtNull()
    End If
    row.AllowWithInfantIn = obj.AllowWithInfantIn
  End Sub

  ''' <summary>
  ''' Deletes container rows by the IDs in ProdContainerList; for each row found, its DetailProduct
  ''' subtree and its ContainerPeerGroup rows are deleted first, and IDs with no row are skipped.
  ''' </summary>
  Private Sub DeletetableProdContainerRow(ByVal ProdContainerList As ServiceList(Of ProdContainer), ByVal tableProdContainer As FoodDataset.ProdContainerDataTable)

    '; iterate through the data-collection object.
    For Each objProdContainer As ProdContainer In ProdContainerList

      '; Find the current row in ProdContainer_ DataTable.
      Dim rowProdContainer As FoodDataset.ProdContainerRow = tableProdContainer.FindByID(objProdContainer.ID)

      If Not rowProdContainer Is Nothing Then
        ' Both child sets are deleted while the container row is still current, before the
        ' container itself.
        DeletetableDetailProductRow(rowProdContainer.GetDetailProductRows)
        DeletetableContainerPeerGroupRow(rowProdContainer.GetContainerPeerGroupRows)
        rowProdContainer.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes the given container rows, as handed over by a product deletion, with the same child
  ''' cascade as the list overload.
  ''' </summary>
  Private Sub DeletetableProdContainerRow(ByVal rows() As FoodDataset.ProdContainerRow)

    '; delete all the rows in the input array
    For Each rowProdContainer As FoodDataset.ProdContainerRow In rows
      DeletetableDetailProductRow(rowProdContainer.GetDetailProductRows)
      DeletetableContainerPeerGroupRow(rowProdContainer.GetContainerPeerGroupRows)
      rowProdContainer.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one product's containers; after each container row is settled, its ContainerPeerGroup
  ''' list and then its DetailProduct list are written, each with its own deleted list, and this
  ''' level's deletions run after the loop.
  ''' </summary>
  Private Sub LoadProdContainerList(ByVal ProdContainerList As ServiceList(Of ProdContainer), ByVal ProdContainerDeletedList As ServiceList(Of ProdContainer), ByVal tableProdContainer As FoodDataset.ProdContainerDataTable)

    For Each ProdContainerItem As ProdContainer In ProdContainerList

      Select Case True

        Case ProdContainerItem.isNew
          '; Find the current row in ProdContainer_ DataTable.
          Dim rowProdContainer As FoodDataset.ProdContainerRow = tableProdContainer.FindByID(ProdContainerItem.ID)

          If rowProdContainer Is Nothing Then
            '// if the row not present, than create a new row.
            rowProdContainer = DirectCast(tableProdContainer.NewRow(), FoodDataset.ProdContainerRow)
            UpdatetableProdContainerRow(rowProdContainer, ProdContainerItem)
            tableProdContainer.AddProdContainerRow(rowProdContainer)
          Else
            ' if update then update existing row
            UpdatetableProdContainerRow(rowProdContainer, ProdContainerItem)
          End If

        Case ProdContainerItem.isChanged
          '// find the current row in dataset.
          Dim rowProdContainer As FoodDataset.ProdContainerRow = tableProdContainer.FindByID(ProdContainerItem.ID)

          If Not rowProdContainer Is Nothing Then
            ' update existing row
            UpdatetableProdContainerRow(rowProdContainer, ProdContainerItem)
          End If

      End Select


      ' Both child levels are skipped when the container has no row, for example a changed
      ' container whose row is missing.
      If Not tableProdContainer.FindByID(ProdContainerItem.ID) Is Nothing Then
        '; ContainerPeerGroup;
        Dim tableContainerPeerGroup As FoodDataset.ContainerPeerGroupDataTable = DirectCast(tableProdContainer.DataSet, FoodDataset).ContainerPeerGroup
        ' ContainerPeerGroup is a leaf level, so this call only inserts, updates and deletes rows
        ' and goes no deeper.
        LoadContainerPeerGroupList(ProdContainerItem.ContainerPeerGroupList, ProdContainerItem.ContainerPeerGroupDeletedList, tableContainerPeerGroup)
        '; DetailProduct;
        Dim tableDetailProduct As FoodDataset.DetailProductDataTable = DirectCast(tableProdContainer.DataSet, FoodDataset).DetailProduct
        ' DetailProduct continues two levels deeper, into DetailProductPeerGroup and
        ' DetailProductAPLType.
        LoadDetailProductList(ProdContainerItem.DetailProductList, ProdContainerItem.DetailProductDeletedList, tableDetailProduct)
      End If
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableProdContainerRow(ProdContainerDeletedList, tableProdContainer)

  End Sub
#End Region
#Region "FoodSevice.ContainerPeerGroup private functions"

  ''' <summary>
  ''' Builds ContainerPeerGroup objects from one container's rows; this level has no children, so
  ''' each object is complete once its columns are copied.
  ''' </summary>
  Private Sub LoadContainerPeerGroup(ByVal rows() As FoodDataset.ContainerPeerGroupRow, ByVal ContainerPeerGroupList As ServiceList(Of ContainerPeerGroup))

    For Each rowContainerPeerGroup As FoodDataset.ContainerPeerGroupRow In rows
      Dim objContainerPeerGroup As New ContainerPeerGroup
      objContainerPeerGroup.ID = rowContainerPeerGroup.ID
      objContainerPeerGroup.PCon_ID = rowContainerPeerGroup.PCon_ID
      objContainerPeerGroup.PG_ID = rowContainerPeerGroup.PG_ID
      objContainerPeerGroup.PriceAmt = rowContainerPeerGroup.PriceAmt
      ' StandardDeviation is the only column at this level read through a null test; it becomes
      ' Nothing when null.
      If rowContainerPeerGroup.IsStandardDeviationNull Then
        objContainerPeerGroup.StandardDeviation = Nothing
      Else
        objContainerPeerGroup.StandardDeviation = rowContainerPeerGroup.StandardDeviation
      End If
      objContainerPeerGroup.Factor = rowContainerPeerGroup.Factor
      objContainerPeerGroup.InsertStfpID = rowContainerPeerGroup.InsertStfpID
      objContainerPeerGroup.InsertDt = rowContainerPeerGroup.InsertDt
      objContainerPeerGroup.ModifyStfpID = rowContainerPeerGroup.ModifyStfpID
      objContainerPeerGroup.ModifyDt = rowContainerPeerGroup.ModifyDt
      objContainerPeerGroup.EffectiveDt = rowContainerPeerGroup.EffectiveDt

      ContainerPeerGroupList.Add(objContainerPeerGroup)
    Next

  End Sub
  ''' <summary>
  ''' Copies a ContainerPeerGroup object into its row; StandardDeviation becomes DBNull when empty,
  ''' InsertDt is stamped in UTC for new objects, and ModifyDt for new or changed ones.
  ''' </summary>
  Private Sub UpdatetableContainerPeerGroupRow(ByVal row As FoodDataset.ContainerPeerGroupRow, ByVal obj As ContainerPeerGroup)
    row.ID = obj.ID
    row.PCon_ID = obj.PCon_ID
    row.PG_ID = obj.PG_ID
    row.PriceAmt = obj.PriceAmt
    If obj.StandardDeviation.HasValue Then
      row.StandardDeviation = obj.StandardDeviation
    Else
      row.SetStandardDeviationNull()
    End If
    row.Factor = obj.Factor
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
    row.EffectiveDt = obj.EffectiveDt
  End Sub

  ''' <summary>
  ''' Deletes ContainerPeerGroup rows by the IDs in the list; rows not found are skipped, and there
  ''' are no children to cascade.
  ''' </summary>
  Private Sub DeletetableContainerPeerGroupRow(ByVal ContainerPeerGroupList As ServiceList(Of ContainerPeerGroup), ByVal tableContainerPeerGroup As FoodDataset.ContainerPeerGroupDataTable)

    '; iterate through the data-collection object.
    For Each objContainerPeerGroup As ContainerPeerGroup In ContainerPeerGroupList

      '; Find the current row in ContainerPeerGroup DataTable.
      Dim rowContainerPeerGroup As FoodDataset.ContainerPeerGroupRow = tableContainerPeerGroup.FindByID(objContainerPeerGroup.ID)

      If Not rowContainerPeerGroup Is Nothing Then
        rowContainerPeerGroup.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes every row given, as handed over by a container deletion.
  ''' </summary>
  Private Sub DeletetableContainerPeerGroupRow(ByVal rows() As FoodDataset.ContainerPeerGroupRow)

    '; delete all the rows in the input array
    For Each rowContainerPeerGroup As FoodDataset.ContainerPeerGroupRow In rows
      rowContainerPeerGroup.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one container's ContainerPeerGroup objects with the insert-or-overwrite and
  ''' update-if-present rules, then deletes the rows for ContainerPeerGroupDeletedList; there is no
  ''' child level to descend into.
  ''' </summary>
  Private Sub LoadContainerPeerGroupList(ByVal ContainerPeerGroupList As ServiceList(Of ContainerPeerGroup), ByVal ContainerPeerGroupDeletedList As ServiceList(Of ContainerPeerGroup), ByVal tableContainerPeerGroup As FoodDataset.ContainerPeerGroupDataTable)

    For Each ContainerPeerGroupItem As ContainerPeerGroup In ContainerPeerGroupList

      Select Case True

        Case ContainerPeerGroupItem.isNew
          '; Find the current row in ContainerPeerGroup DataTable.
          Dim rowContainerPeerGroup As FoodDataset.ContainerPeerGroupRow = tableContainerPeerGroup.FindByID(ContainerPeerGroupItem.ID)

          ' A new object whose ID already has a row overwrites it rather than adding a duplicate
          ' key.
          If rowContainerPeerGroup Is Nothing Then
            '// if the row not present, than create a new row.
            rowContainerPeerGroup = DirectCast(tableContainerPeerGroup.NewRow(), FoodDataset.ContainerPeerGroupRow)
            UpdatetableContainerPeerGroupRow(rowContainerPeerGroup, ContainerPeerGroupItem)
            tableContainerPeerGroup.AddContainerPeerGroupRow(rowContainerPeerGroup)
          Else
            ' if update then update existing row
            UpdatetableContainerPeerGroupRow(rowContainerPeerGroup, ContainerPeerGroupItem)
          End If

        ' A changed object without a row is ignored.
        Case ContainerPeerGroupItem.isChanged
          '// find the current row in dataset.
          Dim rowContainerPeerGroup As FoodDataset.ContainerPeerGroupRow = tableContainerPeerGroup.FindByID(ContainerPeerGroupItem.ID)

          If Not rowContainerPeerGroup Is Nothing Then
            ' update existing row
            UpdatetableContainerPeerGroupRow(rowContainerPeerGroup, ContainerPeerGroupItem)
          End If

      End Select
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableContainerPeerGroupRow(ContainerPeerGroupDeletedList, tableContainerPeerGroup)

  End Sub
#End Region
#Region "FoodSevice.DetailProduct private functions"

  ''' <summary>
  ''' Builds DetailProduct objects from one container's rows, each with its DetailProductPeerGroup
  ''' and DetailProductAPLType lists loaded before it is appended.
  ''' </summary>
  Private Sub LoadDetailProduct(ByVal rows() As FoodDataset.DetailProductRow, ByVal DetailProductList As ServiceList(Of DetailProduct))

    For Each rowDetailProduct As FoodDataset.DetailProductRow In rows
      Dim objDetailProduct As New DetailProduct
      objDetailProduct.ID = rowDetailProduct.ID
      objDetailProduct.PCon_ID = rowDetailProduct.PCon_ID
      objDetailProduct.Description = rowDetailProduct.Description
      ' Null UPC and StoredUPC read as Nothing while TypeCd and UnitofMeasureCd read as
      ' String.Empty; UpdatetableDetailProductRow treats Nothing and empty alike, so all four
      ' store DBNull again.
      If rowDetailProduct.IsUPCNull Then
        objDetailProduct.UPC = Nothing
      Else
        objDetailProduct.UPC = rowDetailProduct.UPC
      End If
      If rowDetailProduct.IsStoredUPCNull Then
        objDetailProduct.StoredUPC = Nothing
      Else
        objDetailProduct.StoredUPC = rowDetailProduct.StoredUPC
      End If
      If rowDetailProduct.IsTypeCdNull Then
        objDetailProduct.TypeCd = String.Empty
      Else
        objDetailProduct.TypeCd = rowDetailProduct.TypeCd
      End If
      If rowDetailProduct.IsUnitofMeasureCdNull Then
        objDetailProduct.UnitofMeasureCd = String.Empty
      Else
        objDetailProduct.UnitofMeasureCd = rowDetailProduct.UnitofMeasureCd
      End If
      If rowDetailProduct.IsPackageSizeNull Then
        objDetailProduct.PackageSize = Nothing
      Else
        objDetailProduct.PackageSize = rowDetailProduct.PackageSize
      End If
      If rowDetailProduct.IsBenefitQtyNull Then
        objDetailProduct.BenefitQty = Nothing
      Else
        objDetailProduct.BenefitQty = rowDetailProduct.BenefitQty
      End If
      If rowDetailProduct.IsBenefitDescriptionNull Then
        objDetailProduct.BenefitDescription = Nothing
      Else
        objDetailProduct.BenefitDescription = rowDetailProduct.BenefitDescription
      End If
      If rowDetailProduct.IsQuantityNull Then
        objDetailProduct.Quantity = Nothing
      Else
        objDetailProduct.Quantity = rowDetailProduct.Quantity
      End If
      If rowDetailProduct.IsExcludeInNull Then
        objDetailProduct.ExcludeIn = Nothing
      Else
        objDetailProduct.ExcludeIn = rowDetailProduct.ExcludeIn
      End If
      objDetailProduct.GenericIn = rowDetailProduct.GenericIn
      ' A null Man_ID reads as Guid.Empty, matching the write side that stores Guid.Empty as
      ' DBNull.
      If rowDetailProduct.IsMan_IDNull Then
        objDetailProduct.Man_ID = Guid.Empty
      Else
        objDetailProduct.Man_ID = rowDetailProduct.Man_ID
      End If
      objDetailProduct.InsertStfpID = rowDetailProduct.InsertStfpID
      objDetailProduct.InsertDt = rowDetailProduct.InsertDt
      objDetailProduct.ModifyStfpID = rowDetailProduct.ModifyStfpID
      objDetailProduct.ModifyDt = rowDetailProduct.ModifyDt
      objDetailProduct.HidePricesFromVendorIn = rowDetailProduct.HidePricesFromVendorIn
      objDetailProduct.EffectiveDt = rowDetailProduct.EffectiveDt
      objDetailProduct.EndDt = rowDetailProduct.EndDt
      objDetailProduct.SentIn = rowDetailProduct.SentIn
      ' SentDtTm stays Nothing when null, while SentIn is read directly.
      If rowDetailProduct.IsSentDtTmNull Then
        objDetailProduct.SentDtTm = Nothing
      Else
        objDetailProduct.SentDtTm = rowDetailProduct.SentDtTm
      End If

      ' Both child lists come from this detail product row's relations.
      Me.LoadDetailProductPeerGroup(rowDetailProduct.GetDetailProductPeerGroupRows, objDetailProduct.DetailProductPeerGroupList)
      Me.LoadDetailProductAPLType(rowDetailProduct.GetDetailProductAPLTypeRows, objDetailProduct.DetailProductAPLTypeList)

      DetailProductList.Add(objDetailProduct)
    Next

  End Sub
  ''' <summary>
  ''' Sets every DetailProduct column from obj: each optional string is stored only when non-empty
  ''' and each nullable number or flag only when it has a value, otherwise the column is set to
  ''' DBNull.
  ''' </summary>
  Private Sub UpdatetableDetailProductRow(ByVal row As FoodDataset.DetailProductRow, ByVal obj As DetailProduct)
    row.ID = obj.ID
    row.PCon_ID = obj.PCon_ID
    row.Description = obj.Description
    ' Example: a UPC of empty string is written as DBNull, so after a reload through
    ' LoadDetailProduct it comes back as Nothing, not as an empty string.
    If Not String.IsNullOrEmpty(obj.UPC) Then
      row.UPC = obj.UPC
    Else
      row.SetUPCNull()
    End If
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
    If Not String.IsNullOrEmpty(obj.UnitofMeasureCd) Then
      row.UnitofMeasureCd = obj.UnitofMeasureCd
    Else
      row.SetUnitofMeasureCdNull()
    End If
    If obj.PackageSize.HasValue Then
      row.PackageSize = obj.PackageSize
    Else
      row.SetPackageSizeNull()
    End If
    If obj.BenefitQty.HasValue Then
      row.BenefitQty = obj.BenefitQty
    Else
      row.SetBenefitQtyNull()
    End If
    If Not String.IsNullOrEmpty(obj.BenefitDescription) Then
      row.BenefitDescription = obj.BenefitDescription
    Else
      row.SetBenefitDescriptionNull()
    End If
    If obj.Quantity.HasValue Then
      row.Quantity = obj.Quantity
    Else
      row.SetQuantityNull()
    End If
    If obj.ExcludeIn.HasValue Then
      row.ExcludeIn = obj.ExcludeIn
    Else
      row.SetExcludeInNull()
    End If
    row.GenericIn = obj.GenericIn
    If obj.Man_ID.HasValue AndAlso Not obj.Man_ID.Equals(Guid.Empty) Then
      row.Man_ID = obj.Man_ID
    Else
      row.SetMan_IDNull()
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
    row.HidePricesFromVendorIn = obj.HidePricesFromVendorIn
    row.EffectiveDt = obj.EffectiveDt
    row.EndDt = obj.EndDt
    row.SentIn = obj.SentIn
    ' SentDtTm is copied as given rather than stamped from the clock, unlike InsertDt and ModifyDt
    ' above.
    If obj.SentDtTm.HasValue Then
      row.SentDtTm = obj.SentDtTm
    Else
      row.SetSentDtTmNull()
    End If
  End Sub

  ''' <summary>
  ''' Deletes detail product rows by the IDs in the list, first deleting each found row's
  ''' DetailProductAPLType and DetailProductPeerGroup rows; IDs without a row are skipped.
  ''' </summary>
  Private Sub DeletetableDetailProductRow(ByVal DetailProductList As ServiceList(Of DetailProduct), ByVal tableDetailProduct As FoodDataset.DetailProductDataTable)

    '; iterate through the data-collection object.
    For Each objDetailProduct As DetailProduct In DetailProductList

      '; Find the current row in DetailProduct DataTable.
      Dim rowDetailProduct As FoodDataset.DetailProductRow = tableDetailProduct.FindByID(objDetailProduct.ID)

      If Not rowDetailProduct Is Nothing Then
        DeletetableDetailProductAPLTypeRow(rowDetailProduct.GetDetailProductAPLTypeRows)
        DeletetableDetailProductPeerGroupRow(rowDetailProduct.GetDetailProductPeerGroupRows)
        rowDetailProduct.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes the given detail product rows, as handed over by a container deletion, with the same
  ''' two-table child cascade.
  ''' </summary>
  Private Sub DeletetableDetailProductRow(ByVal rows() As FoodDataset.DetailProductRow)

    '; delete all the rows in the input array
    For Each rowDetailProduct As FoodDataset.DetailProductRow In rows
      DeletetableDetailProductAPLTypeRow(rowDetailProduct.GetDetailProductAPLTypeRows)
      DeletetableDetailProductPeerGroupRow(rowDetailProduct.GetDetailProductPeerGroupRows)
      rowDetailProduct.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one container's detail products: insert or overwrite for new objects, update-if-present
  ''' for changed ones, then the peer-group and APL-type children under each existing row, and
  ''' finally the rows for DetailProductDeletedList.
  ''' </summary>
  Private Sub LoadDetailProductList(ByVal DetailProductList As ServiceList(Of DetailProduct), ByVal DetailProductDeletedList As ServiceList(Of DetailProduct), ByVal tableDetailProduct As FoodDataset.DetailProductDataTable)

    For Each DetailProductItem As DetailProduct In DetailProductList

      Select Case True

        Case DetailProductItem.isNew
          '; Find the current row in DetailProduct DataTable.
          Dim rowDetailProduct As FoodDataset.DetailProductRow = tableDetailProduct.FindByID(DetailProductItem.ID)

          If rowDetailProduct Is Nothing Then
            '// if the row not present, than create a new row.
            rowDetailProduct = DirectCast(tableDetailProduct.NewRow(), FoodDataset.DetailProductRow)
            UpdatetableDetailProductRow(rowDetailProduct, DetailProductItem)
            tableDetailProduct.AddDetailProductRow(rowDetailProduct)
          Else
            ' if update then update existing row
            UpdatetableDetailProductRow(rowDetailProduct, DetailProductItem)
          End If

        Case DetailProductItem.isChanged
          '// find the current row in dataset.
          Dim rowDetailProduct As FoodDataset.DetailProductRow = tableDetailProduct.FindByID(DetailProductItem.ID)

          If Not rowDetailProduct Is Nothing Then
            ' update existing row
            UpdatetableDetailProductRow(rowDetailProduct, DetailProductItem)
          End If

      End Select


      ' Children of a detail product that has no row after the step above are not written, and
      ' their deleted lists are not applied either.
      If Not tableDetailProduct.FindByID(DetailProductItem.ID) Is Nothing Then
        '; DetailProductPeerGroup;
        Dim tableDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupDataTable = DirectCast(tableDetailProduct.DataSet, FoodDataset).DetailProductPeerGroup
        ' Peer groups are written before APL types; the two lists use separate tables and separate
        ' deleted lists.
        LoadDetailProductPeerGroupList(DetailProductItem.DetailProductPeerGroupList, DetailProductItem.DetailProductPeerGroupDeletedList, tableDetailProductPeerGroup)
        '; DetailProductAPLType;
        Dim tableDetailProductAPLType As FoodDataset.DetailProductAPLTypeDataTable = DirectCast(tableDetailProduct.DataSet, FoodDataset).DetailProductAPLType
        LoadDetailProductAPLTypeList(DetailProductItem.DetailProductAPLTypeList, DetailProductItem.DetailProductAPLTypeDeletedList, tableDetailProductAPLType)
      End If
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableDetailProductRow(DetailProductDeletedList, tableDetailProduct)

  End Sub
#End Region
#Region "FoodSevice.DetailProductPeerGroup private functions"

  ''' <summary>
  ''' Builds DetailProductPeerGroup objects from one detail product's rows; SubCatLevelIn,
  ''' StandardDeviation and SentDtTm are read through null tests, the rest directly.
  ''' </summary>
  Private Sub LoadDetailProductPeerGroup(ByVal rows() As FoodDataset.DetailProductPeerGroupRow, ByVal DetailProductPeerGroupList As ServiceList(Of DetailProductPeerGroup))

    For Each rowDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupRow In rows
      Dim objDetailProductPeerGroup As New DetailProductPeerGroup
      objDetailProductPeerGroup.ID = rowDetailProductPeerGroup.ID
      objDetailProductPeerGroup.DP_ID = rowDetailProductPeerGroup.DP_ID
      objDetailProductPeerGroup.PG_ID = rowDetailProductPeerGroup.PG_ID
      If rowDetailProductPeerGroup.IsSubCatLevelInNull Then
        objDetailProductPeerGroup.SubCatLevelIn = Nothing
      Else
        objDetailProductPeerGroup.SubCatLevelIn = rowDetailProductPeerGroup.SubCatLevelIn
      End If
      objDetailProductPeerGroup.PriceAmt = rowDetailProductPeerGroup.PriceAmt
      If rowDetailProductPeerGroup.IsStandardDeviationNull Then
        objDetailProductPeerGroup.StandardDeviation = Nothing
      Else
        objDetailProductPeerGroup.StandardDeviation = rowDetailProductPeerGroup.StandardDeviation
      End If
      objDetailProductPeerGroup.Factor = rowDetailProductPeerGroup.Factor
      objDetailProductPeerGroup.InsertDt = rowDetailProductPeerGroup.InsertDt
      objDetailProductPeerGroup.InsertStfpID = rowDetailProductPeerGroup.InsertStfpID
      objDetailProductPeerGroup.ModifyDt = rowDetailProductPeerGroup.ModifyDt
      objDetailProductPeerGroup.ModifyStfpID = rowDetailProductPeerGroup.ModifyStfpID
      objDetailProductPeerGroup.EffectiveDt = rowDetailProductPeerGroup.EffectiveDt
      objDetailProductPeerGroup.SentIn = rowDetailProductPeerGroup.SentIn
      If rowDetailProductPeerGroup.IsSentDtTmNull Then
        objDetailProductPeerGroup.SentDtTm = Nothing
      Else
        objDetailProductPeerGroup.SentDtTm = rowDetailProductPeerGroup.SentDtTm
      End If

      DetailProductPeerGroupList.Add(objDetailProductPeerGroup)
    Next

  End Sub
  ''' <summary>
  ''' Copies a DetailProductPeerGroup object into its row, writing absent SubCatLevelIn,
  ''' StandardDeviation and SentDtTm as DBNull; InsertDt is stamped for new objects and ModifyDt for
  ''' new or changed ones, both in UTC.
  ''' </summary>
  Private Sub UpdatetableDetailProductPeerGroupRow(ByVal row As FoodDataset.DetailProductPeerGroupRow, ByVal obj As DetailProductPeerGroup)
    row.ID = obj.ID
    row.DP_ID = obj.DP_ID
    row.PG_ID = obj.PG_ID
    If obj.SubCatLevelIn.HasValue Then
      row.SubCatLevelIn = obj.SubCatLevelIn
    Else
      row.SetSubCatLevelInNull()
    End If
    row.PriceAmt = obj.PriceAmt
    If obj.StandardDeviation.HasValue Then
      row.StandardDeviation = obj.StandardDeviation
    Else
      row.SetStandardDeviationNull()
    End If
    row.Factor = obj.Factor
    If obj.isNew Then
      row.InsertDt = DateTime.UtcNow
    Else
      row.InsertDt = obj.InsertDt
    End If
    row.InsertStfpID = obj.InsertStfpID
    If obj.isChanged Or obj.isNew Then
      row.ModifyDt = DateTime.UtcNow
    Else
      row.ModifyDt = obj.ModifyDt
    End If
    row.ModifyStfpID = obj.ModifyStfpID
    row.EffectiveDt = obj.EffectiveDt
    row.SentIn = obj.SentIn
    If obj.SentDtTm.HasValue Then
      row.SentDtTm = obj.SentDtTm
    Else
      row.SetSentDtTmNull()
    End If
  End Sub

  ''' <summary>
  ''' Deletes peer-group rows by the IDs in the list; missing rows are skipped, and nothing below
  ''' them needs deleting.
  ''' </summary>
  Private Sub DeletetableDetailProductPeerGroupRow(ByVal DetailProductPeerGroupList As ServiceList(Of DetailProductPeerGroup), ByVal tableDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupDataTable)

    '; iterate through the data-collection object.
    For Each objDetailProductPeerGroup As DetailProductPeerGroup In DetailProductPeerGroupList

      '; Find the current row in DetailProductPeerGroup DataTable.
      Dim rowDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupRow = tableDetailProductPeerGroup.FindByID(objDetailProductPeerGroup.ID)

      If Not rowDetailProductPeerGroup Is Nothing Then
        rowDetailProductPeerGroup.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes each peer-group row given, as handed over by a detail product deletion.
  ''' </summary>
  Private Sub DeletetableDetailProductPeerGroupRow(ByVal rows() As FoodDataset.DetailProductPeerGroupRow)

    '; delete all the rows in the input array
    For Each rowDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupRow In rows
      rowDetailProductPeerGroup.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one detail product's peer groups with the insert-or-overwrite and update-if-present
  ''' rules, then deletes the rows for DetailProductPeerGroupDeletedList.
  ''' </summary>
  Private Sub LoadDetailProductPeerGroupList(ByVal DetailProductPeerGroupList As ServiceList(Of DetailProductPeerGroup), ByVal DetailProductPeerGroupDeletedList As ServiceList(Of DetailProductPeerGroup), ByVal tableDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupDataTable)

    For Each DetailProductPeerGroupItem As DetailProductPeerGroup In DetailProductPeerGroupList

      Select Case True

        Case DetailProductPeerGroupItem.isNew
          '; Find the current row in DetailProductPeerGroup DataTable.
          Dim rowDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupRow = tableDetailProductPeerGroup.FindByID(DetailProductPeerGroupItem.ID)

          If rowDetailProductPeerGroup Is Nothing Then
            '// if the row not present, than create a new row.
            rowDetailProductPeerGroup = DirectCast(tableDetailProductPeerGroup.NewRow(), FoodDataset.DetailProductPeerGroupRow)
            UpdatetableDetailProductPeerGroupRow(rowDetailProductPeerGroup, DetailProductPeerGroupItem)
            tableDetailProductPeerGroup.AddDetailProductPeerGroupRow(rowDetailProductPeerGroup)
          Else
            ' if update then update existing row
            UpdatetableDetailProductPeerGroupRow(rowDetailProductPeerGroup, DetailProductPeerGroupItem)
          End If

        Case DetailProductPeerGroupItem.isChanged
          '// find the current row in dataset.
          Dim rowDetailProductPeerGroup As FoodDataset.DetailProductPeerGroupRow = tableDetailProductPeerGroup.FindByID(DetailProductPeerGroupItem.ID)

          If Not rowDetailProductPeerGroup Is Nothing Then
            ' update existing row
            UpdatetableDetailProductPeerGroupRow(rowDetailProductPeerGroup, DetailProductPeerGroupItem)
          End If

      End Select
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableDetailProductPeerGroupRow(DetailProductPeerGroupDeletedList, tableDetailProductPeerGroup)

  End Sub
#End Region
#Region "FoodSevice.DetailProductAPLType private functions"

  ''' <summary>
  ''' Builds DetailProductAPLType objects; this level carries only insert audit fields, with no
  ''' modify or date-range columns.
  ''' </summary>
  Private Sub LoadDetailProductAPLType(ByVal rows() As FoodDataset.DetailProductAPLTypeRow, ByVal DetailProductAPLTypeList As ServiceList(Of DetailProductAPLType))

    For Each rowDetailProductAPLType As FoodDataset.DetailProductAPLTypeRow In rows
      Dim objDetailProductAPLType As New DetailProductAPLType
      objDetailProductAPLType.ID = rowDetailProductAPLType.ID
      objDetailProductAPLType.DP_ID = rowDetailProductAPLType.DP_ID
      objDetailProductAPLType.APLTypeCd = rowDetailProductAPLType.APLTypeCd
      objDetailProductAPLType.InsertStfpID = rowDetailProductAPLType.InsertStfpID
      objDetailProductAPLType.InsertDt = rowDetailProductAPLType.InsertDt

      DetailProductAPLTypeList.Add(objDetailProductAPLType)
    Next

  End Sub
  ''' <summary>
  ''' Only InsertDt depends on the flags here: it is stamped for new objects, and a changed object
  ''' keeps its stored InsertDt, with no modify time to refresh.
  ''' </summary>
  Private Sub UpdatetableDetailProductAPLTypeRow(ByVal row As FoodDataset.DetailProductAPLTypeRow, ByVal obj As DetailProductAPLType)
    row.ID = obj.ID
    row.DP_ID = obj.DP_ID
    row.APLTypeCd = obj.APLTypeCd
    row.InsertStfpID = obj.InsertStfpID
    If obj.isNew Then
      row.InsertDt = DateTime.UtcNow
    Else
      row.InsertDt = obj.InsertDt
    End If
  End Sub

  ''' <summary>
  ''' Deletes APL-type rows by the IDs in the list; missing rows are skipped.
  ''' </summary>
  Private Sub DeletetableDetailProductAPLTypeRow(ByVal DetailProductAPLTypeList As ServiceList(Of DetailProductAPLType), ByVal tableDetailProductAPLType As FoodDataset.DetailProductAPLTypeDataTable)

    '; iterate through the data-collection object.
    For Each objDetailProductAPLType As DetailProductAPLType In DetailProductAPLTypeList

      '; Find the current row in DetailProductAPLType DataTable.
      Dim rowDetailProductAPLType As FoodDataset.DetailProductAPLTypeRow = tableDetailProductAPLType.FindByID(objDetailProductAPLType.ID)

      If Not rowDetailProductAPLType Is Nothing Then
        rowDetailProductAPLType.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes each APL-type row given, as handed over by a detail product deletion.
  ''' </summary>
  Private Sub DeletetableDetailProductAPLTypeRow(ByVal rows() As FoodDataset.DetailProductAPLTypeRow)

    '; delete all the rows in the input array
    For Each rowDetailProductAPLType As FoodDataset.DetailProductAPLTypeRow In rows
      rowDetailProductAPLType.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes one detail product's APL types with the same insert, update and delete rules as the
  ''' peer-group level; a changed item still passes through UpdatetableDetailProductAPLTypeRow and
  ''' has its ID, DP_ID, APLTypeCd and InsertStfpID rewritten.
  ''' </summary>
  Private Sub LoadDetailProductAPLTypeList(ByVal DetailProductAPLTypeList As ServiceList(Of DetailProductAPLType), ByVal DetailProductAPLTypeDeletedList As ServiceList(Of DetailProductAPLType), ByVal tableDetailProductAPLType As FoodDataset.DetailProductAPLTypeDataTable)

    For Each DetailProductAPLTypeItem As DetailProductAPLType In DetailProductAPLTypeList

      Select Case True

        Case DetailProductAPLTypeItem.isNew
          '; Find the current row in DetailProductAPLType DataTable.
          Dim rowDetailProductAPLType As FoodDataset.DetailProductAPLTypeRow = tableDetailProductAPLType.FindByID(DetailProductAPLTypeItem.ID)

          If rowDetailProductAPLType Is Nothing Then
            '// if the row not present, than create a new row.
            rowDetailProductAPLType = DirectCast(tableDetailProductAPLType.NewRow(), FoodDataset.DetailProductAPLTypeRow)
            UpdatetableDetailProductAPLTypeRow(rowDetailProductAPLType, DetailProductAPLTypeItem)
            tableDetailProductAPLType.AddDetailProductAPLTypeRow(rowDetailProductAPLType)
          Else
            ' if update then update existing row
            UpdatetableDetailProductAPLTypeRow(rowDetailProductAPLType, DetailProductAPLTypeItem)
          End If

        Case DetailProductAPLTypeItem.isChanged
          '// find the current row in dataset.
          Dim rowDetailProductAPLType As FoodDataset.DetailProductAPLTypeRow = tableDetailProductAPLType.FindByID(DetailProductAPLTypeItem.ID)

          If Not rowDetailProductAPLType Is Nothing Then
            ' update existing row
            UpdatetableDetailProductAPLTypeRow(rowDetailProductAPLType, DetailProductAPLTypeItem)
          End If

      End Select
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableDetailProductAPLTypeRow(DetailProductAPLTypeDeletedList, tableDetailProductAPLType)

  End Sub
#End Region
#Region "ContactSevice.Manufacturer private functions"

  ''' <summary>
  ''' Turns every Manufacturer row into a Manufacturer object appended to _entity.ManufacturerList;
  ''' manufacturers form a flat level with no child rows loaded.
  ''' </summary>
  Private Sub LoadManufacturer(ByVal tableManufacturer As FoodDataset.ManufacturerDataTable)

    For Each rowManufacturer As FoodDataset.ManufacturerRow In tableManufacturer.Rows
      Dim objManufacturer As New Manufacturer
      objManufacturer.ID = rowManufacturer.ID
      ' Every optional contact and address column reads as Nothing when null;
      ' UpdatetableManufacturerRow stores Nothing and empty strings alike as DBNull.
      If rowManufacturer.IsContactTitleNull Then
        objManufacturer.ContactTitle = Nothing
      Else
        objManufacturer.ContactTitle = rowManufacturer.ContactTitle
      End If
      objManufacturer.Name = rowManufacturer.Name
      If rowManufacturer.IsBusinessAreaCodeNull Then
        objManufacturer.BusinessAreaCode = Nothing
      Else
        objManufacturer.BusinessAreaCode = rowManufacturer.BusinessAreaCode
      End If
      If rowManufacturer.IsBusinessPhoneNrNull Then
        objManufacturer.BusinessPhoneNr = Nothing
      Else
        objManufacturer.BusinessPhoneNr = rowManufacturer.BusinessPhoneNr
      End If
      If rowManufacturer.IsBusinessPhoneExtNull Then
        objManufacturer.BusinessPhoneExt = Nothing
      Else
        objManufacturer.BusinessPhoneExt = rowManufacturer.BusinessPhoneExt
      End If
      If rowManufacturer.IsFaxAreaCodeNull Then
        objManufacturer.FaxAreaCode = Nothing
      Else
        objManufacturer.FaxAreaCode = rowManufacturer.FaxAreaCode
      End If
      If rowManufacturer.IsFaxPhoneNrNull Then
        objManufacturer.FaxPhoneNr = Nothing
      Else
        objManufacturer.FaxPhoneNr = rowManufacturer.FaxPhoneNr
      End If
      If rowManufacturer.IsEmailAddressNull Then
        objManufacturer.EmailAddress = Nothing
      Else
        objManufacturer.EmailAddress = rowManufacturer.EmailAddress
      End If
      If rowManufacturer.IsContactNmNull Then
        objManufacturer.ContactNm = Nothing
      Else
        objManufacturer.ContactNm = rowManufacturer.ContactNm
      End If
      If rowManufacturer.IsAttentionNmNull Then
        objManufacturer.AttentionNm = Nothing
      Else
        objManufacturer.AttentionNm = rowManufacturer.AttentionNm
      End If
      If rowManufacturer.IsStreetAddrLine1Null Then
        objManufacturer.StreetAddrLine1 = Nothing
      Else
        objManufacturer.StreetAddrLine1 = rowManufacturer.StreetAddrLine1
      End If
      If rowManufacturer.IsStreetAddrLine2Null Then
        objManufacturer.StreetAddrLine2 = Nothing
      Else
        objManufacturer.StreetAddrLine2 = rowManufacturer.StreetAddrLine2
      End If
      If rowManufacturer.IsSuiteNull Then
        objManufacturer.Suite = Nothing
      Else
        objManufacturer.Suite = rowManufacturer.Suite
      End If
      If rowManufacturer.IsPOBoxNull Then
        objManufacturer.POBox = Nothing
      Else
        objManufacturer.POBox = rowManufacturer.POBox
      End If
      If rowManufacturer.IsCityNull Then
        objManufacturer.City = Nothing
      Else
        objManufacturer.City = rowManufacturer.City
      End If
      If rowManufacturer.IsStateNull Then
        objManufacturer.State = Nothing
      Else
        objManufacturer.State = rowManufacturer.State
      End If
      If rowManufacturer.IsZipCodeNull Then
        objManufacturer.ZipCode = Nothing
      Else
        objManufacturer.ZipCode = rowManufacturer.ZipCode
      End If
      If rowManufacturer.IsZipPlus4Null Then
        objManufacturer.ZipPlus4 = Nothing
      Else
        objManufacturer.ZipPlus4 = rowManufacturer.ZipPlus4
      End If
      If rowManufacturer.IsCountyNmNull Then
        objManufacturer.CountyNm = Nothing
      Else
        objManufacturer.CountyNm = rowManufacturer.CountyNm
      End If
      If rowManufacturer.IsCommentNull Then
        objManufacturer.Comment = Nothing
      Else
        objManufacturer.Comment = rowManufacturer.Comment
      End If
      objManufacturer.InsertStfpID = rowManufacturer.InsertStfpID
      objManufacturer.InsertDt = rowManufacturer.InsertDt
      objManufacturer.ModifyStfpID = rowManufacturer.ModifyStfpID
      objManufacturer.ModifyDt = rowManufacturer.ModifyDt
      objManufacturer.Status = rowManufacturer.Status

      _entity.ManufacturerList.Add(objManufacturer)
    Next

  End Sub
  ''' <summary>
  ''' Copies a Manufacturer object into its row. Each optional text column is stored only when
  ''' non-empty, so clearing a field to an empty string nulls the column; Name and Status are copied
  ''' without that test.
  ''' </summary>
  Private Sub UpdatetableManufacturerRow(ByVal row As FoodDataset.ManufacturerRow, ByVal obj As Manufacturer)
    row.ID = obj.ID
    ' Example: a ContactTitle of empty string calls SetContactTitleNull, and the next
    ' LoadManufacturer reads it back as Nothing.
    If Not String.IsNullOrEmpty(obj.ContactTitle) Then
      row.ContactTitle = obj.ContactTitle
    Else
      row.SetContactTitleNull()
    End If
    row.Name = obj.Name
    If Not String.IsNullOrEmpty(obj.BusinessAreaCode) Then
      row.BusinessAreaCode = obj.BusinessAreaCode
    Else
      row.SetBusinessAreaCodeNull()
    End If
    If Not String.IsNullOrEmpty(obj.BusinessPhoneNr) Then
      row.BusinessPhoneNr = obj.BusinessPhoneNr
    Else
      row.SetBusinessPhoneNrNull()
    End If
    If Not String.IsNullOrEmpty(obj.BusinessPhoneExt) Then
      row.BusinessPhoneExt = obj.BusinessPhoneExt
    Else
      row.SetBusinessPhoneExtNull()
    End If
    If Not String.IsNullOrEmpty(obj.FaxAreaCode) Then
      row.FaxAreaCode = obj.FaxAreaCode
    Else
      row.SetFaxAreaCodeNull()
    End If
    If Not String.IsNullOrEmpty(obj.FaxPhoneNr) Then
      row.FaxPhoneNr = obj.FaxPhoneNr
    Else
      row.SetFaxPhoneNrNull()
    End If
    If Not String.IsNullOrEmpty(obj.EmailAddress) Then
      row.EmailAddress = obj.EmailAddress
    Else
      row.SetEmailAddressNull()
    End If
    If Not String.IsNullOrEmpty(obj.ContactNm) Then
      row.ContactNm = obj.ContactNm
    Else
      row.SetContactNmNull()
    End If
    If Not String.IsNullOrEmpty(obj.AttentionNm) Then
      row.AttentionNm = obj.AttentionNm
    Else
      row.SetAttentionNmNull()
    End If
    If Not String.IsNullOrEmpty(obj.StreetAddrLine1) Then
      row.StreetAddrLine1 = obj.StreetAddrLine1
    Else
      row.SetStreetAddrLine1Null()
    End If
    If Not String.IsNullOrEmpty(obj.StreetAddrLine2) Then
      row.StreetAddrLine2 = obj.StreetAddrLine2
    Else
      row.SetStreetAddrLine2Null()
    End If
    If Not String.IsNullOrEmpty(obj.Suite) Then
      row.Suite = obj.Suite
    Else
      row.SetSuiteNull()
    End If
    If Not String.IsNullOrEmpty(obj.POBox) Then
      row.POBox = obj.POBox
    Else
      row.SetPOBoxNull()
    End If
    If Not String.IsNullOrEmpty(obj.City) Then
      row.City = obj.City
    Else
      row.SetCityNull()
    End If
    If Not String.IsNullOrEmpty(obj.State) Then
      row.State = obj.State
    Else
      row.SetStateNull()
    End If
    If Not String.IsNullOrEmpty(obj.ZipCode) Then
      row.ZipCode = obj.ZipCode
    Else
      row.SetZipCodeNull()
    End If
    If Not String.IsNullOrEmpty(obj.ZipPlus4) Then
      row.ZipPlus4 = obj.ZipPlus4
    Else
      row.SetZipPlus4Null()
    End If
    If Not String.IsNullOrEmpty(obj.CountyNm) Then
      row.CountyNm = obj.CountyNm
    Else
      row.SetCountyNmNull()
    End If
    If Not String.IsNullOrEmpty(obj.Comment) Then
      row.Comment = obj.Comment
    Else
      row.SetCommentNull()
    End If
    ' Audit fields follow the shared rule: InsertDt from UTC now for new objects, ModifyDt from
    ' UTC now for new or changed ones.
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
    row.Status = obj.Status
  End Sub

  ''' <summary>
  ''' Deletes manufacturer rows by the IDs in the list; missing IDs are skipped, and there is no
  ''' cascade at this level.
  ''' </summary>
  Private Sub DeletetableManufacturerRow(ByVal ManufacturerList As ServiceList(Of Manufacturer), ByVal tableManufacturer As FoodDataset.ManufacturerDataTable)

    '; iterate through the data-collection object.
    For Each objManufacturer As Manufacturer In ManufacturerList

      '; Find the current row in Manufacturer DataTable.
      Dim rowManufacturer As FoodDataset.ManufacturerRow = tableManufacturer.FindByID(objManufacturer.ID)

      If Not rowManufacturer Is Nothing Then
        rowManufacturer.Delete()
      End If
    Next
  End Sub
  ''' <summary>
  ''' Deletes each manufacturer row given, with no lookup and no cascade.
  ''' </summary>
  Private Sub DeletetableManufacturerRow(ByVal rows() As FoodDataset.ManufacturerRow)

    '; delete all the rows in the input array
    For Each rowManufacturer As FoodDataset.ManufacturerRow In rows
      rowManufacturer.Delete()
    Next

  End Sub

  ''' <summary>
  ''' Writes _entity.ManufacturerList into tableManufacturer: new objects insert or overwrite by ID,
  ''' changed objects update an existing row only, and the rows for ManufacturerDeletedList are
  ''' deleted after the loop.
  ''' </summary>
  Private Sub LoadManufacturerList(ByVal tableManufacturer As FoodDataset.ManufacturerDataTable)

    For Each ManufacturerItem As Manufacturer In _entity.ManufacturerList

      Select Case True

        Case ManufacturerItem.isNew
          '; Find the current row in Manufacturer DataTable.
          Dim rowManufacturer As FoodDataset.ManufacturerRow = tableManufacturer.FindByID(ManufacturerItem.ID)

          ' Overwriting an existing row lets a repeated new object be written without adding a
          ' duplicate key.
          If rowManufacturer Is Nothing Then
            '// if the row not present, than create a new row.
            rowManufacturer = DirectCast(tableManufacturer.NewRow(), FoodDataset.ManufacturerRow)
            UpdatetableManufacturerRow(rowManufacturer, ManufacturerItem)
            tableManufacturer.AddManufacturerRow(rowManufacturer)
          Else
            ' if update then update existing row
            UpdatetableManufacturerRow(rowManufacturer, ManufacturerItem)
          End If

        Case ManufacturerItem.isChanged
          '// find the current row in dataset.
          Dim rowManufacturer As FoodDataset.ManufacturerRow = tableManufacturer.FindByID(ManufacturerItem.ID)

          If Not rowManufacturer Is Nothing Then
            ' update existing row
            UpdatetableManufacturerRow(rowManufacturer, ManufacturerItem)
          End If

      End Select
    Next

    '; For all the rows that were deleted, we will physically delete the
    '; row from the dataset.
    DeletetableManufacturerRow(_entity.ManufacturerDeletedList, tableManufacturer)

  End Sub
#End Region
#Region "FoodSevice.PeerGroup private functions"

  ''' <summary>
  ''' Turns every PeerGroup row into a PeerGroup object appended to _entity.PeerGroupList; this
  ''' class reads this level but never writes it back.
  ''' </summary>
  Private Sub LoadPeerGroup(ByVal tablePeerGroup As FoodDataset.PeerGroupDataTable)

    For Each rowPeerGroup As FoodDataset.PeerGroupRow In tablePeerGroup.Rows
      Dim objPeerGroup As New PeerGroup
      objPeerGroup.ID = rowPeerGroup.ID
      objPeerGroup.PeerGroupNumber = rowPeerGroup.PeerGroupNumber
      objPeerGroup.Status = rowPeerGroup.Status
      objPeerGroup.InsertStfpID = rowPeerGroup.InsertStfpID
      objPeerGroup.InsertDt = rowPeerGroup.InsertDt
      objPeerGroup.ModifyStfpID = rowPeerGroup.ModifyStfpID
      objPeerGroup.ModifyDt = rowPeerGroup.ModifyDt

      _entity.PeerGroupList.Add(objPeerGroup)
    Next

  End Sub

#End Region

End Class
