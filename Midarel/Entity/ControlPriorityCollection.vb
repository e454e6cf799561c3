' Holds ControlPriorityEntity items with a search that returns the stored item matching a probe.
' Its deep copy puts each item's own Clone into a new collection in the same order.
Namespace Entity
    Public Class ControlPriorityCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ControlPriorityEntity)
        Implements ICloneable

        Public Function GetEntity(ByVal target As ControlPriorityEntity) As ControlPriorityEntity
            ' A binary search only finds items in a list sorted by the item type's comparison. A
            ' negative index means there was no match and gives Nothing.
            Dim index As Integer = BinarySearch(target)
            If 0 <= index Then Return Me(index)
            Return Nothing
        End Function


        Public Function Clone() As ControlPriorityCollection
            Return DirectCast(CloneableClone(), ControlPriorityCollection)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newEntity As ControlPriorityEntity
            Dim newCollection As New ControlPriorityCollection
            For Each entity As ControlPriorityEntity In Me
                newEntity = entity.Clone()
                newCollection.Add(newEntity)
            Next
            Return newCollection
        End Function

    End Class
End Namespace
