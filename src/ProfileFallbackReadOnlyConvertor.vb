' Reads every row of ProfileFallbackReadOnlyDataset into a new
' ProfileFallbackReadOnlyDatasetEntity. For each row, in table order, it copies ID, MinAge,
' MaxAge, Order and Fallback into one ProfileFallbackReadOnly item in ProfileFallbackReadOnlyList.
' LoadDatasetIntoCollection replaces the stored entity on each call and returns it, so Entity
' holds the most recent result.
Imports TALMEBEX.Services.FoodManagement.Datasets

Imports System.Data

Public Class ProfileFallbackReadOnlyConvertor
    Private _entity As ProfileFallbackReadOnlyDatasetEntity

    Public Overridable Property Entity() As ProfileFallbackReadOnlyDatasetEntity
        Get
            Return _entity
        End Get
        Set(ByVal Value As ProfileFallbackReadOnlyDatasetEntity)
            _entity = Value
        End Set
    End Property

    Public Overridable Function LoadDatasetIntoCollection(ByVal thisDataset As ProfileFallbackReadOnlyDataset) As ProfileFallbackReadOnlyDatasetEntity
        _entity = New ProfileFallbackReadOnlyDatasetEntity
        Dim tableProfileFallbackReadOnly As ProfileFallbackReadOnlyDataset.ProfileFallbackReadOnlyDataTable = thisDataset.ProfileFallbackReadOnly
        LoadProfileFallbackReadOnly(tableProfileFallbackReadOnly)

        Return _entity
    End Function

    Public Overridable Sub LoadCollectionIntoDataset(ByVal thisDataset As ProfileFallbackReadOnlyDataset, ByVal entity As ProfileFallbackReadOnlyDatasetEntity)
        _entity = entity
    End Sub

    Private Sub LoadProfileFallbackReadOnly(ByVal tableProfileFallbackReadOnly As ProfileFallbackReadOnlyDataset.ProfileFallbackReadOnlyDataTable)
        Dim tableProfileFallbackReadOnlyRow As ProfileFallbackReadOnlyDataset.ProfileFallbackReadOnlyRow
        ' No column is checked for null before it is read, so a DBNull cell in any copied column
        ' throws from the typed getter rather than yielding an empty value.
        For Each tableProfileFallbackReadOnlyRow In tableProfileFallbackReadOnly.Rows
            Dim ProfileFallbackReadOnly As New ProfileFallbackReadOnly()
            ProfileFallbackReadOnly.ID = tableProfileFallbackReadOnlyRow.ID
            ProfileFallbackReadOnly.MinAge = tableProfileFallbackReadOnlyRow.MinAge
            ProfileFallbackReadOnly.MaxAge = tableProfileFallbackReadOnlyRow.MaxAge
            ProfileFallbackReadOnly.Order = tableProfileFallbackReadOnlyRow.Order
            ProfileFallbackReadOnly.Fallback = tableProfileFallbackReadOnlyRow.Fallback
            _entity.ProfileFallbackReadOnlyList.Add(ProfileFallbackReadOnly)
        Next

    End Sub

End Class
