' Holds ControlObjectEntity items with a search that returns the stored item matching a probe. Its
' deep copy clones each item, Events included, into a new collection in the same order.
Namespace Entity
    Public Class ControlObjectCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ControlObjectEntity)
        Implements ICloneable

        Public Function GetEntity(ByVal target As ControlObjectEntity) As ControlObjectEntity
            ' A binary search only finds items in a sorted list, and these entities order by
            ' Objects. A negative index means there was no match and gives Nothing.
            Dim index As Integer = BinarySearch(target)
            If 0 <= index Then Return Me(index)
            Return Nothing
        End Function


        Public Function Clone() As ControlObjectCollection
            Return DirectCast(CloneableClone(), ControlObjectCollection)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newEntity As ControlObjectEntity
            Dim newCollection As New ControlObjectCollection
            For Each entity As ControlObjectEntity In Me
                newEntity = entity.Clone()
                newCollection.Add(newEntity)
            Next
            Return newCollection
        End Function

    End Class
End Namespace
