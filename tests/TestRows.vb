' Shared by the convertor tests: rows with their required columns filled, and the UTC stamp check.
Module TestRows

    Public ReadOnly Effective As New DateTimeOffset(2024, 3, 1, 8, 0, 0, TimeSpan.FromHours(-5))
    Public ReadOnly Old As New DateTime(2020, 1, 1)

    ' Adds a row with a new ID (where the table has one) and every required column filled, then sets the given name/value pairs.
    Public Function Add(table As DataTable, ParamArray pairs() As Object) As DataRow
        Dim row = table.NewRow()
        For Each col As DataColumn In table.Columns
            If col.AllowDBNull Then Continue For
            If col.DataType Is GetType(String) Then
                row(col) = col.ColumnName
            ElseIf col.DataType Is GetType(DateTimeOffset) Then
                row(col) = Effective
            ElseIf col.DataType Is GetType(DateTime) Then
                row(col) = Old
            Else
                row(col) = Activator.CreateInstance(col.DataType)
            End If
        Next
        If table.Columns.Contains("ID") Then row("ID") = Guid.NewGuid()
        For i = 0 To pairs.Length - 1 Step 2
            row(CStr(pairs(i))) = pairs(i + 1)
        Next
        table.Rows.Add(row)
        Return row
    End Function

    ' A stamp set by the convertor, in UTC, during the save (the column keeps no Kind).
    Public Sub AssertStamped(value As DateTime, before As DateTime)
        Assert.InRange(value, before, DateTime.UtcNow)
    End Sub

End Module
