''' <summary>
''' The list type of every entity list; it serializes as a plain collection.
''' </summary>
Public Class ServiceList(Of T)
    Inherits List(Of T)

End Class
