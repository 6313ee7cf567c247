Imports System.Runtime.Serialization

''' <summary>
''' Base of every business object. The convertors read isNew and isChanged to decide whether an
''' object's row is added or updated; both travel with the object over the wire.
''' </summary>
<DataContract()> _
Public Class WICBusinessObject

    <DataMember()> _
    Public Overridable Property isNew As Boolean

    <DataMember()> _
    Public Overridable Property isChanged As Boolean

End Class
