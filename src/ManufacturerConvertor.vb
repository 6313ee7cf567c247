' Converts a manufacturer typed DataSet into business objects and writes those objects back into
' the same kind of DataSet. LoadDatasetIntoCollection builds a fresh entity from the Manufacturer,
' UPCRebateRate and FIRebateRate tables, and nests each manufacturer's product and container child
' rows under it. LoadCollectionIntoDataset goes the other way for the three top-level lists: it
' inserts or updates rows by ID according to each object's isNew and isChanged flags, then deletes
' the rows of objects in the matching deleted lists. Every private loader reads and writes the
' shared _entity field, so each public method sets that field before calling them. On the way in,
' null columns become Nothing (or Guid.Empty for Man_ID); on the way out, null or empty strings
' and empty nullables become database nulls.
Option Strict On
Option Explicit On 
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports TALMEBEX.Services.FoodManagement.Datasets.ManufacturerDataset

Public Class ManufacturerConvertor
    ''' <summary>
    ''' Shared by every private loader. Each public call replaces it wholesale, so one convertor
    ''' holds a single entity at a time.
    ''' </summary>
    Private _entity As ManufacturerDatasetEntity

    ''' <summary>
    ''' The public methods assign the backing field directly, so a subclass override of this
    ''' property is not consulted by them.
    ''' </summary>
    Public Overridable Property Entity() As ManufacturerDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal value As ManufacturerDatasetEntity)
            _entity = value
        End Set
    End Property

    ''' <summary>
    ''' Starts from a new entity each time. Calling it twice on the same convertor therefore yields
    ''' two independent entities and discards whatever Entity held before. None of the three table
    ''' loaders uses another's output, and an empty table just leaves its list empty.
    ''' </summary>
    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As Datasets.ManufacturerDataset) As ManufacturerDatasetEntity

        ' Must be in place before any loader runs, because each loader appends to a list on
        ' _entity.
        _entity = New ManufacturerDatasetEntity()

        Dim tableManufacturer As ManufacturerDataTable = thisDataset.Manufacturer
        ' Also pulls each manufacturer's product and container children through the dataset
        ' relations.
        LoadManufacturer(tableManufacturer)

        Dim tableUPCRebateRate As UPCRebateRateDataTable = thisDataset.UPCRebateRate
        LoadUPCRebateRate(tableUPCRebateRate)

        Dim tableFIRebateRate As FIRebateRateDataTable = thisDataset.FIRebateRate
        LoadFIRebateRate(tableFIRebateRate)

        Return _entity

    End Function

    ''' <summary>
    ''' Writes back only objects flagged new or changed, plus the objects in the deleted lists; rows
    ''' of unflagged objects are left untouched. Product and container child lists are not written
    ''' on this path. The caller's entity becomes this convertor's Entity, so later reads of that
    ''' property return it.
    ''' </summary>
    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As Datasets.ManufacturerDataset, ByVal entity As ManufacturerDatasetEntity)

        _entity = entity

        Dim tableManufacturer As ManufacturerDataTable = thisDataset.Manufacturer
        ' Manufacturer upserts and deletions run before the two rebate tables are processed. Each
        ' table is handled on its own, with no lookups across tables.
        LoadManufacturerList(tableManufacturer)

        Dim tableUPCRebateRate As UPCRebateRateDataTable = thisDataset.UPCRebateRate
        LoadUPCRebateRateList(tableUPCRebateRate)

        Dim tableFIRebateRate As FIRebateRateDataTable = thisDataset.FIRebateRate
        LoadFIRebateRateList(tableFIRebateRate)

    End Sub

    ''' <summary>
    ''' Walks the table's Rows collection in order. Each optional string column goes through its
    ''' Is...Null check, because reading a null column through a typed DataSet property raises an
    ''' exception. The null becomes Nothing on the object instead.
    ''' </summary>
    Private Sub LoadManufacturer(ByVal tableManufacturer As ManufacturerDataTable)

        For Each rowManufacturer As ManufacturerRow In tableManufacturer.Rows
            Dim objManufacturer As New Manufacturer()
            ' ID, Name and the audit and status columns are copied without a null check, so these
            ' columns are expected to always hold values.
            objManufacturer.ID = rowManufacturer.ID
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
            ' The Get...Rows calls follow the dataset relations, so each manufacturer's lists
            ' receive only the child rows keyed to that manufacturer. A manufacturer with no
            ' children keeps empty lists.
            LoadManufacturerProduct(rowManufacturer.GetManufacturerProductRows, objManufacturer.ManufacturerProductList)
            LoadManufacturerContainer(rowManufacturer.GetManufacturerContainerRows, objManufacturer.ManufacturerContainerList)
            ' Manufacturers end up in ManufacturerList in the same order as the table's rows.
            _entity.ManufacturerList.Add(objManufacturer)
        Next rowManufacturer

    End Sub

    ''' <summary>
    ''' Copies every column from obj into row and serves both freshly created rows and existing
    ''' ones. Strings that are Nothing or empty become database nulls, so an empty string does not
    ''' survive a round trip: ContactTitle "" is stored as null, and LoadManufacturer later reads it
    ''' back as Nothing. ID and Name are written unconditionally.
    ''' </summary>
    Private Sub UpdatetableManufacturerRow(ByVal row As Datasets.ManufacturerDataset.ManufacturerRow, ByVal obj As BusinessObjects.Manufacturer)

        row.ID = obj.ID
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
        row.InsertStfpID = obj.InsertStfpID
        ' A new object gets the current UTC time as its insert date whatever obj.InsertDt holds;
        ' otherwise the stored insert date is kept. Only the row receives the new time, and obj's
        ' own InsertDt is not updated here.
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If
        row.ModifyStfpID = obj.ModifyStfpID
        ' Or evaluates both flags. A new object counts as modified, so on insert both InsertDt and
        ' ModifyDt get UtcNow, read at two separate moments. An object that is neither new nor
        ' changed keeps its old ModifyDt.
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        row.Status = obj.Status

    End Sub

    ''' <summary>
    ''' Looks up each deleted object by primary key, and skips objects with no matching row, such as
    ''' one added and removed before it was ever saved. DataRow.Delete removes outright a row that
    ''' was only added since the last AcceptChanges. Otherwise it marks the row Deleted, so a later
    ''' adapter update can remove it from the store.
    ''' </summary>
    Private Sub DeletetableManufacturerRow(ByVal ManufacturerList As Base.BusinessObjects.ServiceList(Of Manufacturer), ByVal tableManufacturer As ManufacturerDataTable)

        For Each obj As Manufacturer In ManufacturerList
            Dim ManufacturerRow As ManufacturerDataset.ManufacturerRow = tableManufacturer.FindByID(obj.ID)
            If Not ManufacturerRow Is Nothing Then
                ManufacturerRow.Delete()
            End If
        Next obj

    End Sub

    ''' <summary>
    ''' Deletes every row in the given array, with no lookup or filtering.
    ''' </summary>
    Private Sub DeletetableManufacturerRow(ByVal rows As ManufacturerDataset.ManufacturerRow())

        For Each row As ManufacturerDataset.ManufacturerRow In rows
            row.Delete()
        Next row

    End Sub

    ''' <summary>
    ''' Select Case True takes the first case whose flag is true, so an object that is both new and
    ''' changed goes through the isNew branch. A new object whose ID already exists in the table is
    ''' overwritten in place rather than added twice, which keeps the primary key unique. A changed
    ''' object with no matching row is skipped silently.
    ''' </summary>
    Private Sub LoadManufacturerList(ByVal tableManufacturer As ManufacturerDataTable)

        For Each objManufacturer As Manufacturer In _entity.ManufacturerList
            Select Case True
                Case objManufacturer.isNew
                    Dim rowManufacturer As Datasets.ManufacturerDataset.ManufacturerRow = _
                        tableManufacturer.FindByID(objManufacturer.ID)
                    If rowManufacturer Is Nothing Then
                        ' The row is filled before it is added, so the ID key and required columns
                        ' already hold values when the table checks its constraints on Add.
                        rowManufacturer = CType(tableManufacturer.NewRow, Datasets.ManufacturerDataset.ManufacturerRow)
                        UpdatetableManufacturerRow(rowManufacturer, objManufacturer)
                        tableManufacturer.AddManufacturerRow(rowManufacturer)
                    Else
                        UpdatetableManufacturerRow(rowManufacturer, objManufacturer)
                    End If
                Case objManufacturer.isChanged
                    Dim rowManufacturer As Datasets.ManufacturerDataset.ManufacturerRow = _
                        tableManufacturer.FindByID(objManufacturer.ID)
                    If rowManufacturer IsNot Nothing Then
                        UpdatetableManufacturerRow(rowManufacturer, objManufacturer)
                    End If
            End Select
        Next objManufacturer
        ' Deletions run after the upserts, so an object in both ManufacturerList and
        ' ManufacturerDeletedList ends up with its row deleted. For example, an existing object
        ' that is changed and also deleted first has its row updated, and then that row is marked
        ' Deleted.
        DeletetableManufacturerRow(_entity.ManufacturerDeletedList, tableManufacturer)

    End Sub

    ''' <summary>
    ''' Fills the list it is given in place rather than returning a new one; the caller passes the
    ''' manufacturer's own product list.
    ''' </summary>
    Private Sub LoadManufacturerProduct(ByVal rows As ManufacturerDataset.ManufacturerProductRow(), _
                                        ByVal ManufacturerProductList As Base.BusinessObjects.ServiceList(Of BusinessObjects.ManufacturerProduct))

        For Each rowManufacturerProduct As Datasets.ManufacturerDataset.ManufacturerProductRow In rows
            Dim objManufacturerProduct As New BusinessObjects.ManufacturerProduct()
            objManufacturerProduct.PCon_ID = rowManufacturerProduct.PCon_ID
            objManufacturerProduct.Prod_ID = rowManufacturerProduct.Prod_ID
            ' A null Man_ID becomes Guid.Empty rather than Nothing. Description, DP_ID and both
            ' dates are read without null checks.
            If rowManufacturerProduct.IsMan_IDNull Then
                objManufacturerProduct.Man_ID = Guid.Empty
            Else
                objManufacturerProduct.Man_ID = rowManufacturerProduct.Man_ID
            End If
            If rowManufacturerProduct.IsUPCNull Then
                objManufacturerProduct.UPC = Nothing
            Else
                objManufacturerProduct.UPC = rowManufacturerProduct.UPC
            End If
            objManufacturerProduct.Description = rowManufacturerProduct.Description
            objManufacturerProduct.DP_ID = rowManufacturerProduct.DP_ID
            objManufacturerProduct.EffectiveDt = rowManufacturerProduct.EffectiveDt
            objManufacturerProduct.EndDt = rowManufacturerProduct.EndDt
            ManufacturerProductList.Add(objManufacturerProduct)
        Next rowManufacturerProduct

    End Sub

    ''' <summary>
    ''' Same in-place fill as LoadManufacturerProduct, here for the manufacturer's container list,
    ''' with the same Guid.Empty rule for a null Man_ID.
    ''' </summary>
    Private Sub LoadManufacturerContainer(ByVal rows As ManufacturerDataset.ManufacturerContainerRow(), _
                                          ByVal ManufacturerContainerList As Base.BusinessObjects.ServiceList(Of BusinessObjects.ManufacturerContainer))

        For Each rowManufacturerContainer As Datasets.ManufacturerDataset.ManufacturerContainerRow In rows
            Dim objManufacturerContainer As New BusinessObjects.ManufacturerContainer()
            objManufacturerContainer.PCon_ID = rowManufacturerContainer.PCon_ID
            objManufacturerContainer.Prod_ID = rowManufacturerContainer.Prod_ID
            objManufacturerContainer.FIDc = rowManufacturerContainer.FIDc
            If rowManufacturerContainer.IsMan_IDNull Then
                objManufacturerContainer.Man_ID = Guid.Empty
            Else
                objManufacturerContainer.Man_ID = rowManufacturerContainer.Man_ID
            End If
            ManufacturerContainerList.Add(objManufacturerContainer)
        Next rowManufacturerContainer

    End Sub

    ''' <summary>
    ''' Rebate rates go into a flat list on the entity, not under any manufacturer. A null RebateRt,
    ''' EffectiveDt or EndDt becomes Nothing, and the write path reads that back as an empty
    ''' nullable.
    ''' </summary>
    Private Sub LoadUPCRebateRate(ByVal tableUPCRebateRate As UPCRebateRateDataTable)

        For Each rowUPCRebateRate As UPCRebateRateRow In tableUPCRebateRate.Rows
            Dim objUPCRebateRate As New UPCRebateRate()
            objUPCRebateRate.ID = rowUPCRebateRate.ID
            objUPCRebateRate.DP_ID = rowUPCRebateRate.DP_ID
            If rowUPCRebateRate.IsRebateRtNull Then
                objUPCRebateRate.RebateRt = Nothing
            Else
                objUPCRebateRate.RebateRt = rowUPCRebateRate.RebateRt
            End If
            objUPCRebateRate.InsertStfpID = rowUPCRebateRate.InsertStfpID
            objUPCRebateRate.InsertDt = rowUPCRebateRate.InsertDt
            objUPCRebateRate.ModifyStfpID = rowUPCRebateRate.ModifyStfpID
            objUPCRebateRate.ModifyDt = rowUPCRebateRate.ModifyDt
            If rowUPCRebateRate.IsEffectiveDtNull Then
                objUPCRebateRate.EffectiveDt = Nothing
            Else
                objUPCRebateRate.EffectiveDt = rowUPCRebateRate.EffectiveDt
            End If
            If rowUPCRebateRate.IsEndDtNull Then
                objUPCRebateRate.EndDt = Nothing
            Else
                objUPCRebateRate.EndDt = rowUPCRebateRate.EndDt
            End If

            _entity.UPCRebateRateList.Add(objUPCRebateRate)
        Next rowUPCRebateRate

    End Sub

    ''' <summary>
    ''' Nullable values are tested with HasValue only, unlike the string columns, so a zero rate is
    ''' kept. For example, RebateRt = 0 writes 0, while RebateRt = Nothing calls SetRebateRtNull.
    ''' </summary>
    Private Sub UpdatetableUPCRebateRateRow(ByVal row As Datasets.ManufacturerDataset.UPCRebateRateRow, ByVal obj As BusinessObjects.UPCRebateRate)

        row.ID = obj.ID
        row.DP_ID = obj.DP_ID
        If obj.RebateRt.HasValue Then
            row.RebateRt = obj.RebateRt.Value
        Else
            row.SetRebateRtNull()
        End If
        row.InsertStfpID = obj.InsertStfpID
        ' Follows the manufacturer timestamp rule: the insert time is refreshed only for new
        ' objects, and the modify time for new or changed ones.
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
        ' An open-ended rate with no EndDt is stored as a null column, and LoadUPCRebateRate reads
        ' it back as Nothing.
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
    ''' Same lookup-and-delete rule as for manufacturers; IDs with no matching row are ignored.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateRow(ByVal UPCRebateRateList As Base.BusinessObjects.ServiceList(Of UPCRebateRate), ByVal tableUPCRebateRate As UPCRebateRateDataTable)

        For Each obj As UPCRebateRate In UPCRebateRateList
            Dim UPCRebateRateRow As ManufacturerDataset.UPCRebateRateRow = tableUPCRebateRate.FindByID(obj.ID)
            If Not UPCRebateRateRow Is Nothing Then
                UPCRebateRateRow.Delete()
            End If
        Next obj

    End Sub

    ''' <summary>
    ''' Deletes every UPC rebate row in the array, with no lookup.
    ''' </summary>
    Private Sub DeletetableUPCRebateRateRow(ByVal rows As ManufacturerDataset.UPCRebateRateRow())

        For Each row As ManufacturerDataset.UPCRebateRateRow In rows
            row.Delete()
        Next row

    End Sub

    ''' <summary>
    ''' Same upsert-then-delete order as LoadManufacturerList, applied to UPC rebate rates. A new
    ''' rate with an existing ID updates that row, and a changed rate with no row is skipped.
    ''' </summary>
    Private Sub LoadUPCRebateRateList(ByVal tableUPCRebateRate As UPCRebateRateDataTable)

        For Each objUPCRebateRate As UPCRebateRate In _entity.UPCRebateRateList
            Select Case True
                Case objUPCRebateRate.isNew
                    Dim rowUPCRebateRate As Datasets.ManufacturerDataset.UPCRebateRateRow = _
                        tableUPCRebateRate.FindByID(objUPCRebateRate.ID)
                    If rowUPCRebateRate Is Nothing Then
                        rowUPCRebateRate = CType(tableUPCRebateRate.NewRow, Datasets.ManufacturerDataset.UPCRebateRateRow)
                        UpdatetableUPCRebateRateRow(rowUPCRebateRate, objUPCRebateRate)
                        tableUPCRebateRate.AddUPCRebateRateRow(rowUPCRebateRate)
                    Else
                        UpdatetableUPCRebateRateRow(rowUPCRebateRate, objUPCRebateRate)
                    End If
                Case objUPCRebateRate.isChanged
                    Dim rowUPCRebateRate As Datasets.ManufacturerDataset.UPCRebateRateRow = _
                        tableUPCRebateRate.FindByID(objUPCRebateRate.ID)
                    If rowUPCRebateRate IsNot Nothing Then
                        UpdatetableUPCRebateRateRow(rowUPCRebateRate, objUPCRebateRate)
                    End If
            End Select
        Next objUPCRebateRate
        ' Runs last, so a rate that is both listed and deleted ends up with its row deleted.
        DeletetableUPCRebateRateRow(_entity.UPCRebateRateDeletedList, tableUPCRebateRate)

    End Sub

    ''' <summary>
    ''' Mirrors LoadUPCRebateRate but carries PCon_ID instead of DP_ID, plus the optional
    ''' RebateInvoiceDc string.
    ''' </summary>
    Private Sub LoadFIRebateRate(ByVal tableFIRebateRate As FIRebateRateDataTable)
        For Each rowFIRebateRate As FIRebateRateRow In tableFIRebateRate.Rows
            Dim objFIRebateRate As New FIRebateRate()
            objFIRebateRate.ID = rowFIRebateRate.ID
            objFIRebateRate.PCon_ID = rowFIRebateRate.PCon_ID
            If rowFIRebateRate.IsRebateRtNull Then
                objFIRebateRate.RebateRt = Nothing
            Else
                objFIRebateRate.RebateRt = rowFIRebateRate.RebateRt
            End If
            If rowFIRebateRate.IsRebateInvoiceDcNull Then
                objFIRebateRate.RebateInvoiceDc = Nothing
            Else
                objFIRebateRate.RebateInvoiceDc = rowFIRebateRate.RebateInvoiceDc
            End If
            objFIRebateRate.InsertStfpID = rowFIRebateRate.InsertStfpID
            objFIRebateRate.InsertDt = rowFIRebateRate.InsertDt
            objFIRebateRate.ModifyStfpID = rowFIRebateRate.ModifyStfpID
            objFIRebateRate.ModifyDt = rowFIRebateRate.ModifyDt
            If rowFIRebateRate.IsEffectiveDtNull Then
                objFIRebateRate.EffectiveDt = Nothing
            Else
                objFIRebateRate.EffectiveDt = rowFIRebateRate.EffectiveDt
            End If
            If rowFIRebateRate.IsEndDtNull Then
                objFIRebateRate.EndDt = Nothing
            Else
                objFIRebateRate.EndDt = rowFIRebateRate.EndDt
            End If
            _entity.FIRebateRateList.Add(objFIRebateRate)
        Next rowFIRebateRate
    End Sub

    ''' <summary>
    ''' Mixes both null rules. RebateInvoiceDc uses the null-or-empty string test, so "" is stored
    ''' as null, while RebateRt and the dates use HasValue, so a zero rate is stored as 0.
    ''' </summary>
    Private Sub UpdatetableFIRebateRateRow(ByVal row As Datasets.ManufacturerDataset.FIRebateRateRow, ByVal obj As FIRebateRate)
        row.ID = obj.ID
        row.PCon_ID = obj.PCon_ID
        If obj.RebateRt.HasValue Then
            row.RebateRt = obj.RebateRt.Value
        Else
            row.SetRebateRtNull()
        End If
        If Not String.IsNullOrEmpty(obj.RebateInvoiceDc) Then
            row.RebateInvoiceDc = obj.RebateInvoiceDc
        Else
            row.SetRebateInvoiceDcNull()
        End If
        row.InsertStfpID = obj.InsertStfpID
        ' Same insert and modify timestamp rule as the other two tables.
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
    ''' Same lookup-and-delete rule as the other deleted lists; IDs with no matching row are
    ''' ignored.
    ''' </summary>
    Private Sub DeletetableFIRebateRateRow(ByVal FIRebateRateList As Base.BusinessObjects.ServiceList(Of FIRebateRate), ByVal tableFIRebateRate As FIRebateRateDataTable)
        For Each obj As FIRebateRate In FIRebateRateList
            Dim FIRebateRateRow As ManufacturerDataset.FIRebateRateRow = tableFIRebateRate.FindByID(obj.ID)
            If Not FIRebateRateRow Is Nothing Then
                FIRebateRateRow.Delete()
            End If
        Next obj

    End Sub

    ''' <summary>
    ''' Deletes every FI rebate row in the array, with no lookup.
    ''' </summary>
    Private Sub DeletetableFIRebateRateRow(ByVal rows As ManufacturerDataset.FIRebateRateRow())
        For Each row As ManufacturerDataset.FIRebateRateRow In rows
            row.Delete()
        Next row

    End Sub

    ''' <summary>
    ''' Same upsert-then-delete pass as the other two list writers. The row is filled before
    ''' AddFIRebateRateRow so the key holds a value when the row is added.
    ''' </summary>
    Private Sub LoadFIRebateRateList(ByVal tableFIRebateRate As FIRebateRateDataTable)

        For Each objFIRebateRate As FIRebateRate In _entity.FIRebateRateList
            Select Case True
                Case objFIRebateRate.isNew
                    Dim rowFIRebateRate As Datasets.ManufacturerDataset.FIRebateRateRow = _
                        tableFIRebateRate.FindByID(objFIRebateRate.ID)
                    If rowFIRebateRate Is Nothing Then
                        rowFIRebateRate = CType(tableFIRebateRate.NewRow, Datasets.ManufacturerDataset.FIRebateRateRow)
                        UpdatetableFIRebateRateRow(rowFIRebateRate, objFIRebateRate)
                        tableFIRebateRate.AddFIRebateRateRow(rowFIRebateRate)
                    Else
                        UpdatetableFIRebateRateRow(rowFIRebateRate, objFIRebateRate)
                    End If
                Case objFIRebateRate.isChanged
                    Dim rowFIRebateRate As Datasets.ManufacturerDataset.FIRebateRateRow = _
                        tableFIRebateRate.FindByID(objFIRebateRate.ID)
                    If rowFIRebateRate IsNot Nothing Then
                        UpdatetableFIRebateRateRow(rowFIRebateRate, objFIRebateRate)
                    End If
            End Select
        Next objFIRebateRate
        ' Runs after the upserts, so deletion wins for an object that appears in both lists.
        DeletetableFIRebateRateRow(_entity.FIRebateRateDeletedList, tableFIRebateRate)

    End Sub

End Class
