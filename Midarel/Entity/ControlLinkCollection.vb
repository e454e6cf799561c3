' Holds ControlLinkEntity items in the base generic collection. It adds a lookup that returns the
' stored item matching a probe, and a deep copy that clones each item into a new collection in the
' same order.
Namespace Entity
    Public Class ControlLinkCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ControlLinkEntity)
        Implements ICloneable

        Public Function GetEntity(ByVal target As ControlLinkEntity) As ControlLinkEntity
            ' A binary search only finds items in a sorted list. A negative index means there was
            ' no match, and the method returns Nothing.
            Dim index As Integer = BinarySearch(target)
            If 0 <= index Then Return Me(index)
            Return Nothing
        End Function


        Public Function Clone() As ControlLinkCollection
            Return DirectCast(CloneableClone(), ControlLinkCollection)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newCollection As New ControlLinkCollection
            Dim newEntity As ControlLinkEntity
            For Each entity As ControlLinkEntity In Me
                newEntity = entity.Clone()
                newCollection.Add(newEntity)
            Next
            Return newCollection
        End Function

    End Class
End Namespace
