' Copies food-rule data between a typed FoodRulesDataset and a FoodRulesDatasetEntity made of
' business-object lists, in both directions. LoadDatasetIntoCollection builds a new entity from
' the FoodRule rows, with each rule's product and part-profile child rows, and from the
' ParticipantProfile and ProductCategory tables. LoadCollectionIntoDataset goes the other way: it
' walks the entity's lists and adds, updates or deletes rows according to each object's isNew and
' isChanged flags and the entity's deleted lists. Both public methods set the shared _entity field
' first, because every private helper reads or fills it. Insert and modify timestamps are set to
' UTC time as objects are written back.
Imports TALMEBEX.Services.FoodManagement.Datasets
Imports TALMEBEX.Services.Base.BusinessObjects

'****************************************************
' Class FoodRuleConvertor
' Converts the BusinessObjectCollection into the Dataset, 
' vice versa.
'****************************************************
Public Class FoodRuleConvertor

#Region "Properties"
    ''' <summary>
    ''' Shared working entity. It is set by both public methods and then read or filled by every
    ''' private helper, so it always holds the entity from the last load or write.
    ''' </summary>
    Private _entity As FoodRulesDatasetEntity
    Public Overridable Property Entity() As FoodRulesDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal Value As FoodRulesDatasetEntity)
            _entity = Value
        End Set
    End Property
#End Region

#Region "Methods"
    '****************************************************
    ' LoadDatasetIntoCollection
    '****************************************************
    '----------------------------------------------------
    ' Upon entry, 'thisDataset' is new but filled with data
    ' Upon exit, 'Entity' contains data from the dataset
    '----------------------------------------------------
    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As FoodRulesDataset) _
           As FoodRulesDatasetEntity

        Dim tableFoodRule As FoodRulesDataset.FoodRuleDataTable
        Dim tableParticipantProfile As FoodRulesDataset.ParticipantProfileDataTable
        Dim tableProductCategory As FoodRulesDataset.ProductCategoryDataTable

        ' A new entity is created on each call, so objects from an earlier load are never mixed
        ' in. The result is also left in Entity.
        _entity = New FoodRulesDatasetEntity

        '1. Load the data into the list of business objects
        tableFoodRule = thisDataset.FoodRule
        ' Each rule also pulls its FoodRuleProd and FoodRulePartProfile rows through the dataset
        ' relations, so those child tables are never loaded on their own.
        LoadFoodRule(tableFoodRule)

        tableParticipantProfile = thisDataset.ParticipantProfile
        LoadParticipantProfile(tableParticipantProfile)

        tableProductCategory = thisDataset.ProductCategory
        LoadProductCategory(tableProductCategory)

        '2. Return the list of business objects.
        Return _entity
    End Function

    '****************************************************
    ' LoadCollectionIntoDataset
    '****************************************************  
    '----------------------------------------------------
    ' Upon entry, 'thisDataset' may or may not contain data
    '----------------------------------------------------
    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As FoodRulesDataset, _
                                                     ByVal entity As FoodRulesDatasetEntity)
        Dim tableFoodRule As FoodRulesDataset.FoodRuleDataTable
        Dim tableParticipantProfile As FoodRulesDataset.ParticipantProfileDataTable


        ' The caller's entity is used directly, so the helpers below work on its lists and deleted
        ' lists as they stand.
        _entity = entity

        '2. Update the dataset to contain the current contents of the collections
        tableFoodRule = thisDataset.FoodRule
        ' Rules, together with their product and part-profile child rows, are written before the
        ' ParticipantProfile table. ProductCategory is not written in this direction.
        LoadFoodRuleList(tableFoodRule)

        tableParticipantProfile = thisDataset.ParticipantProfile
        LoadParticipantProfileList(tableParticipantProfile)

    End Sub
#End Region

#Region "FoodRule"
    ''' <summary>
    ''' Builds one FoodRule per row, in table order, and fills its child lists only from rows
    ''' related to that rule.
    ''' </summary>
    Private Sub LoadFoodRule(ByVal tableFoodRule As FoodRulesDataset.FoodRuleDataTable)

        Dim row As FoodRulesDataset.FoodRuleRow
        Dim rows As DataRowCollection

        rows = tableFoodRule.Rows
        For Each row In rows
            Dim obj As New FoodRule
            obj.ID = row.ID
            obj.Name = row.Name
            obj.MaxConstraintNr = row.MaxConstraintNr
            obj.Partial2ConstraintNr = row.Partial2ConstraintNr
            obj.Partial1ConstraintNr = row.Partial1ConstraintNr
            obj.InsertStfpID = row.InsertStfpID
            obj.InsertDt = row.InsertDt
            obj.ModifyStfpID = row.ModifyStfpID
            obj.ModifyDt = row.ModifyDt
            obj.EffectiveDt = row.EffectiveDt
            obj.EndDt = row.EndDt
            LoadFoodRuleProd(row.GetFoodRuleProdRows, obj.FoodRuleProdList)
            LoadFoodRulePartProfile(row.GetFoodRulePartProfileRows, obj.FoodRulePartProfileList)
            _entity.FoodRuleList.Add(obj)
        Next
    End Sub

    ''' <summary>
    ''' Copies every field onto the row, but the timestamps follow a rule. A new object gets
    ''' DateTime.UtcNow for both InsertDt and ModifyDt. A changed object keeps its InsertDt and gets
    ''' a new ModifyDt. An unchanged object keeps both.
    ''' </summary>
    Private Sub UpdatetableFoodRuleRow(ByVal row As FoodRulesDataset.FoodRuleRow, ByVal obj As FoodRule)

        row.ID = obj.ID
        row.Name = obj.Name
        row.MaxConstraintNr = obj.MaxConstraintNr
        row.Partial2ConstraintNr = obj.Partial2ConstraintNr
        row.Partial1ConstraintNr = obj.Partial1ConstraintNr
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If

        row.ModifyStfpID = obj.ModifyStfpID
        ' Or evaluates both flags, so a new object gets the current time even when isChanged is
        ' False.
        If obj.isChanged Or obj.isNew Then
            row.ModifyDt = DateTime.UtcNow
        Else
            row.ModifyDt = obj.ModifyDt
        End If
        row.EffectiveDt = obj.EffectiveDt
        row.EndDt = obj.EndDt

    End Sub

    ''' <summary>
    ''' Applies a deleted list, skipping any object whose ID has no row. For each rule found, its
    ''' part-profile and product rows are deleted before the rule row. Delete on a row added since
    ''' the last AcceptChanges removes it from the table; on any other row it only marks the row
    ''' Deleted.
    ''' </summary>
    Private Sub DeletetableFoodRuleRow(ByVal FoodRuleList As ServiceList(Of FoodRule), _
             ByVal tableFoodRule As FoodRulesDataset.FoodRuleDataTable)
        'For each object in the list marked for deletion, delete corresponding dataset row.
        Dim obj As FoodRule
        Dim row As FoodRulesDataset.FoodRuleRow
        For Each obj In FoodRuleList
            row = tableFoodRule.FindByID(obj.ID)
            If Not row Is Nothing Then
                'Process its child table(s)
                DeletetableFoodRulePartProfileRow(row.GetFoodRulePartProfileRows)
                DeletetableFoodRuleProdRow(row.GetFoodRuleProdRows)
                row.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes exactly the rule rows passed in, clearing each rule's part-profile and product rows
    ''' first, just as the list-based overload does.
    ''' </summary>
    Private Sub DeletetableFoodRuleRow(ByVal rows() As FoodRulesDataset.FoodRuleRow)
        Dim row As FoodRulesDataset.FoodRuleRow
        For Each row In rows
            DeletetableFoodRulePartProfileRow(row.GetFoodRulePartProfileRows)
            DeletetableFoodRuleProdRow(row.GetFoodRuleProdRows)
            row.Delete()
        Next
    End Sub
    ''' <summary>
    ''' Select Case True takes the first case that is true, so an object flagged both new and
    ''' changed follows the isNew path. A new object whose ID already has a row updates that row
    ''' rather than adding a second row, which the ID key would reject. A changed object with no row
    ''' is skipped. The entity's deleted list is applied last, after all adds and updates, so an
    ''' object that appears in both lists ends up deleted.
    ''' </summary>
    Private Sub LoadFoodRuleList(ByVal tableFoodRule As FoodRulesDataset.FoodRuleDataTable)

        Dim obj As FoodRule
        Dim row As FoodRulesDataset.FoodRuleRow

        For Each obj In _entity.FoodRuleList
            Select Case True
                Case obj.isNew
                    row = tableFoodRule.FindByID(obj.ID)
                    If row Is Nothing Then
                        ' NewRow only creates a detached row. The row joins the table at
                        ' AddFoodRuleRow, after all its fields are set.
                        row = tableFoodRule.NewRow
                        UpdatetableFoodRuleRow(row, obj)
                        tableFoodRule.AddFoodRuleRow(row)
                    Else
                        UpdatetableFoodRuleRow(row, obj)
                    End If
                Case obj.isChanged
                    row = tableFoodRule.FindByID(obj.ID)
                    If Not row Is Nothing Then
                        UpdatetableFoodRuleRow(row, obj)
                    End If
                Case Else
                    'Do nothing...no changes made to this row
            End Select

            'Process its child table(s).
            If Not tableFoodRule.FindByID(obj.ID) Is Nothing Then
                ' The child tables are reached through the rule table's owning DataSet, which is
                ' the dataset passed to LoadCollectionIntoDataset, cast to the typed
                ' FoodRulesDataset.
                Dim tableFoodRuleProd As FoodRulesDataset.FoodRuleProdDataTable = _
                                        CType(tableFoodRule.DataSet, FoodRulesDataset).FoodRuleProd
                LoadFoodRuleProdList(obj.FoodRuleProdList, obj.FoodRuleProdDeletedList, tableFoodRuleProd)

                Dim tableFoodRulePartProfile As FoodRulesDataset.FoodRulePartProfileDataTable = _
                                        CType(tableFoodRule.DataSet, FoodRulesDataset).FoodRulePartProfile
                LoadFoodRulePartProfileList(obj.FoodRulePartProfileList, obj.FoodRulePartProfileDeletedList, tableFoodRulePartProfile)
            End If

        Next

        'Finally, process all entries in the deleted list
        'by removing the corresponding row from the table
        DeletetableFoodRuleRow(_entity.FoodRuleDeletedList, tableFoodRule)

    End Sub

#End Region

#Region "FoodRuleProd"
    ''' <summary>
    ''' Appends to the given child list without clearing it, so it should start empty, as it does
    ''' for a newly created FoodRule.
    ''' </summary>
    Private Sub LoadFoodRuleProd(ByVal rows() As FoodRulesDataset.FoodRuleProdRow, _
                           ByVal FoodRuleProdList As ServiceList(Of FoodRuleProd))

        Dim row As FoodRulesDataset.FoodRuleProdRow
        For Each row In rows
            Dim obj As New FoodRuleProd
            obj.ID = row.ID
            obj.FDR_ID = row.FDR_ID
            obj.Prod_ID = row.Prod_ID
            obj.NutritionalEqNr = row.NutritionalEqNr
            obj.InsertStfpID = row.InsertStfpID
            obj.InsertDt = row.InsertDt
            obj.ModifyStfpID = row.ModifyStfpID
            obj.ModifyDt = row.ModifyDt
            FoodRuleProdList.Add(obj)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same timestamp rule as the rule writer. InsertDt becomes UtcNow only for new
    ''' objects, and ModifyDt becomes UtcNow for new or changed ones.
    ''' </summary>
    Private Sub UpdatetableFoodRuleProdRow(ByVal row As FoodRulesDataset.FoodRuleProdRow, _
                                     ByVal obj As FoodRuleProd)
        row.ID = obj.ID
        row.FDR_ID = obj.FDR_ID
        row.Prod_ID = obj.Prod_ID
        row.NutritionalEqNr = obj.NutritionalEqNr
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
    ''' Deletes the rows for one rule's deleted products. IDs with no row are ignored.
    ''' </summary>
    Private Sub DeletetableFoodRuleProdRow(ByVal FoodRuleProdList As ServiceList(Of FoodRuleProd), _
             ByVal tableFoodRuleProd As FoodRulesDataset.FoodRuleProdDataTable)
        'For each object in the list marked for deletion, delete corresponding dataset row.
        Dim obj As FoodRuleProd
        Dim row As FoodRulesDataset.FoodRuleProdRow
        For Each obj In FoodRuleProdList
            row = tableFoodRuleProd.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The rule deletions call this to clear all product rows of a rule that is being removed.
    ''' </summary>
    Private Sub DeletetableFoodRuleProdRow(ByVal rows() As FoodRulesDataset.FoodRuleProdRow)
        Dim row As FoodRulesDataset.FoodRuleProdRow
        For Each row In rows
            row.Delete()
        Next
    End Sub
    ''' <summary>
    ''' Runs the same add-or-update pass as LoadFoodRuleList for one rule's products, then applies
    ''' that rule's deleted products. It is only reached for rules that have a row, so the products
    ''' of a changed rule with no row are neither written nor deleted.
    ''' </summary>
    Private Sub LoadFoodRuleProdList(ByVal FoodRuleProdList As ServiceList(Of FoodRuleProd), _
                           ByVal FoodRuleProdDeletedList As ServiceList(Of FoodRuleProd), _
                           ByVal tableFoodRuleProd As FoodRulesDataset.FoodRuleProdDataTable)

        Dim obj As FoodRuleProd
        Dim row As FoodRulesDataset.FoodRuleProdRow

        For Each obj In FoodRuleProdList
            Select Case True
                Case obj.isNew
                    row = tableFoodRuleProd.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = tableFoodRuleProd.NewRow
                        UpdatetableFoodRuleProdRow(row, obj)
                        tableFoodRuleProd.AddFoodRuleProdRow(row)
                    Else
                        UpdatetableFoodRuleProdRow(row, obj)
                    End If
                Case obj.isChanged
                    row = tableFoodRuleProd.FindByID(obj.ID)
                    If Not row Is Nothing Then
                        UpdatetableFoodRuleProdRow(row, obj)
                    End If
                Case Else
                    'Do nothing...no changes made to this row
            End Select
        Next

        'Finally, process all entries in the deleted list
        'by removing the corresponding row from the table
        DeletetableFoodRuleProdRow(FoodRuleProdDeletedList, tableFoodRuleProd)

    End Sub

#End Region

#Region "FoodRulePartProfile"
    ''' <summary>
    ''' Only the IDs, Status and insert fields are carried. This object has no modify fields.
    ''' </summary>
    Private Sub LoadFoodRulePartProfile(ByVal rows() As FoodRulesDataset.FoodRulePartProfileRow, _
                           ByVal FoodRulePartProfileList As ServiceList(Of FoodRulePartProfile))

        Dim row As FoodRulesDataset.FoodRulePartProfileRow
        For Each row In rows
            Dim obj As New FoodRulePartProfile
            obj.ID = row.ID
            obj.FDR_ID = row.FDR_ID
            obj.PPro_ID = row.PPro_ID
            obj.Status = row.Status
            obj.InsertStfpID = row.InsertStfpID
            obj.InsertDt = row.InsertDt
            FoodRulePartProfileList.Add(obj)
        Next
    End Sub

    ''' <summary>
    ''' This writer has no ModifyDt. Only InsertDt is set: to UtcNow for a new object, while a
    ''' changed object keeps its stored InsertDt.
    ''' </summary>
    Private Sub UpdatetableFoodRulePartProfileRow(ByVal row As FoodRulesDataset.FoodRulePartProfileRow, _
                                     ByVal obj As FoodRulePartProfile)
        row.ID = obj.ID
        row.FDR_ID = obj.FDR_ID
        row.PPro_ID = obj.PPro_ID
        row.Status = obj.Status
        row.InsertStfpID = obj.InsertStfpID
        If obj.isNew Then
            row.InsertDt = DateTime.UtcNow
        Else
            row.InsertDt = obj.InsertDt
        End If

    End Sub

    ''' <summary>
    ''' Deletes the rows for one rule's deleted part profiles, skipping IDs that are not in the
    ''' table.
    ''' </summary>
    Private Sub DeletetableFoodRulePartProfileRow(ByVal FoodRulePartProfileList As ServiceList(Of FoodRulePartProfile), _
             ByVal tableFoodRulePartProfile As FoodRulesDataset.FoodRulePartProfileDataTable)
        'For each object in the list marked for deletion, delete corresponding dataset row.
        Dim obj As FoodRulePartProfile
        Dim row As FoodRulesDataset.FoodRulePartProfileRow
        For Each obj In FoodRulePartProfileList
            row = tableFoodRulePartProfile.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The rule deletions call this to clear all part-profile rows of a rule that is being removed.
    ''' </summary>
    Private Sub DeletetableFoodRulePartProfileRow(ByVal rows() As FoodRulesDataset.FoodRulePartProfileRow)
        Dim row As FoodRulesDataset.FoodRulePartProfileRow
        For Each row In rows
            row.Delete()
        Next
    End Sub
    ''' <summary>
    ''' Runs the same add-or-update pass for one rule's part profiles, then applies that rule's
    ''' deleted part profiles, in the same way as LoadFoodRuleProdList.
    ''' </summary>
    Private Sub LoadFoodRulePartProfileList(ByVal FoodRulePartProfileList As ServiceList(Of FoodRulePartProfile), _
                           ByVal FoodRulePartProfileDeletedList As ServiceList(Of FoodRulePartProfile), _
                           ByVal tableFoodRulePartProfile As FoodRulesDataset.FoodRulePartProfileDataTable)

        Dim obj As FoodRulePartProfile
        Dim row As FoodRulesDataset.FoodRulePartProfileRow

        For Each obj In FoodRulePartProfileList
            Select Case True
                Case obj.isNew
                    row = tableFoodRulePartProfile.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = tableFoodRulePartProfile.NewRow
                        UpdatetableFoodRulePartProfileRow(row, obj)
                        tableFoodRulePartProfile.AddFoodRulePartProfileRow(row)
                    Else
                        UpdatetableFoodRulePartProfileRow(row, obj)
                    End If
                Case obj.isChanged
                    row = tableFoodRulePartProfile.FindByID(obj.ID)
                    If Not row Is Nothing Then
                        UpdatetableFoodRulePartProfileRow(row, obj)
                    End If
                Case Else
                    'Do nothing...no changes made to this row
            End Select
        Next

        'Finally, process all entries in the deleted list
        'by removing the corresponding row from the table
        DeletetableFoodRulePartProfileRow(FoodRulePartProfileDeletedList, tableFoodRulePartProfile)

    End Sub

#End Region

#Region "ParticipantProfile"
    ''' <summary>
    ''' Loads every ParticipantProfile row, whether or not any rule refers to it. Nullable columns
    ''' are checked with the Is...Null methods first, because reading a null column through the
    ''' typed row property throws StrongTypingException.
    ''' </summary>
    Private Sub LoadParticipantProfile(ByVal tableParticipantProfile As FoodRulesDataset.ParticipantProfileDataTable)

        Dim row As FoodRulesDataset.ParticipantProfileRow
        Dim rows As DataRowCollection

        rows = tableParticipantProfile.Rows
        For Each row In rows
            Dim obj As New ParticipantProfile
            obj.ID = row.ID
            obj.ParticipantTypeCd = row.ParticipantTypeCd
            obj.SpecialDietIn = row.SpecialDietIn
            obj.MultiplesIn = row.MultiplesIn
            ' A null age becomes a Nullable with no value, so HasValue is False on the object.
            If row.IsMinAgeMoNrNull Then obj.MinAgeMoNr = Nothing Else obj.MinAgeMoNr = row.MinAgeMoNr
            If row.IsMaxAgeMoNrNull Then obj.MaxAgeMoNr = Nothing Else obj.MaxAgeMoNr = row.MaxAgeMoNr
            obj.FoodPackageSwitchIn = row.FoodPackageSwitchIn
            obj.Status = row.Status
            obj.ModifyStfpID = row.ModifyStfpID
            obj.ModifyDt = row.ModifyDt
            obj.InsertStfpID = row.InsertStfpID
            obj.InsertDt = row.InsertDt
            ' A null BFLevelCd becomes String.Empty. On the way back, an empty value is written as
            ' a null, so a stored empty string comes back as a null after a round trip.
            If row.IsBFLevelCdNull Then obj.BFLevelCd = String.Empty Else obj.BFLevelCd = row.BFLevelCd
            obj.CombineAverageIn = row.CombineAverageIn

            _entity.ParticipantProfileList.Add(obj)
        Next
    End Sub

    ''' <summary>
    ''' Ages and BFLevelCd are written as column nulls when they hold no value. The other fields are
    ''' copied, with the same new or changed timestamp rule as the rule writer.
    ''' </summary>
    Private Sub UpdatetableParticipantProfileRow(ByVal row As FoodRulesDataset.ParticipantProfileRow, ByVal obj As ParticipantProfile)

        row.ID = obj.ID
        row.ParticipantTypeCd = obj.ParticipantTypeCd
        row.SpecialDietIn = obj.SpecialDietIn
        row.MultiplesIn = obj.MultiplesIn
        ' For example, a MinAgeMoNr of 6 writes 6, while an empty MinAgeMoNr calls
        ' SetMinAgeMoNrNull instead of writing 0.
        If obj.MinAgeMoNr.HasValue Then row.MinAgeMoNr = obj.MinAgeMoNr.Value Else row.SetMinAgeMoNrNull()
        If obj.MaxAgeMoNr.HasValue Then row.MaxAgeMoNr = obj.MaxAgeMoNr.Value Else row.SetMaxAgeMoNrNull()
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
        If Not String.IsNullOrEmpty(obj.BFLevelCd) Then row.BFLevelCd = obj.BFLevelCd Else row.SetBFLevelCdNull()
        row.CombineAverageIn = obj.CombineAverageIn
    End Sub

    ''' <summary>
    ''' Deletes the rows for the entity's deleted profiles. Profiles have no child rows to clear
    ''' first.
    ''' </summary>
    Private Sub DeletetableParticipantProfileRow(ByVal ParticipantProfileList As ServiceList(Of ParticipantProfile), _
                ByVal tableParticipantProfile As FoodRulesDataset.ParticipantProfileDataTable)
        'For each object in the list marked for deletion, delete corresponding dataset row.
        Dim obj As ParticipantProfile
        Dim row As FoodRulesDataset.ParticipantProfileRow
        For Each obj In ParticipantProfileList
            row = tableParticipantProfile.FindByID(obj.ID)
            If Not row Is Nothing Then
                row.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes exactly the profile rows passed in.
    ''' </summary>
    Private Sub DeletetableParticipantProfileRow(ByVal rows() As FoodRulesDataset.ParticipantProfileRow)
        Dim row As FoodRulesDataset.ParticipantProfileRow
        For Each row In rows
            row.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Runs the same add-or-update pass as the rule writer, with no child tables, then applies
    ''' ParticipantProfileDeletedList last.
    ''' </summary>
    Private Sub LoadParticipantProfileList(ByVal tableParticipantProfile As FoodRulesDataset.ParticipantProfileDataTable)

        Dim obj As ParticipantProfile
        Dim row As FoodRulesDataset.ParticipantProfileRow

        For Each obj In _entity.ParticipantProfileList
            Select Case True
                Case obj.isNew
                    row = tableParticipantProfile.FindByID(obj.ID)
                    If row Is Nothing Then
                        row = tableParticipantProfile.NewRow
                        UpdatetableParticipantProfileRow(row, obj)
                        tableParticipantProfile.AddParticipantProfileRow(row)
                    Else
                        UpdatetableParticipantProfileRow(row, obj)
                    End If
                Case obj.isChanged
                    row = tableParticipantProfile.FindByID(obj.ID)
                    If Not row Is Nothing Then
                        UpdatetableParticipantProfileRow(row, obj)
                    End If
                Case Else
                    'Do nothing...no changes made to this row
            End Select
        Next

        'Finally, process all entries in the deleted list
        'by removing the corresponding row from the table
        DeletetableParticipantProfileRow(_entity.ParticipantProfileDeletedList, tableParticipantProfile)

    End Sub

#End Region

#Region "ProductCategory"

    ''' <summary>
    ''' Copies each ProductCategory row into the entity. These objects are only read into the entity
    ''' and never written back.
    ''' </summary>
    Private Sub LoadProductCategory(ByVal tableProductCategory As FoodRulesDataset.ProductCategoryDataTable)

        Dim row As FoodRulesDataset.ProductCategoryRow
        Dim rows As DataRowCollection

        rows = tableProductCategory.Rows
        For Each row In rows
            Dim obj As New ProductCategory
            obj.ID = row.ID
            obj.FC_ID = row.FC_ID
            obj.Name = row.Name
            obj.SubCategoryNr = row.SubCategoryNr
            obj.CategoryNr = row.CategoryNr
            _entity.ProductCategoryList.Add(obj)
        Next
    End Sub

#End Region

End Class
