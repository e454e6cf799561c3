' Holds ControlPartnerEntity items with a search that returns the stored partner matching a probe.
' Its deep copy clones each partner into a new collection in the same order.
Namespace Entity
    Public Class ControlPartnerCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ControlPartnerEntity)
        Implements ICloneable

        Public Function GetEntity(ByVal target As ControlPartnerEntity) As ControlPartnerEntity
            ' A binary search only finds items in a sorted list, and partners order by No. A
            ' negative index means there was no match and gives Nothing.
            Dim index As Integer = BinarySearch(target)
            If 0 <= index Then Return Me(index)
            Return Nothing
        End Function


        Public Function Clone() As ControlPartnerCollection
            Return DirectCast(CloneableClone(), ControlPartnerCollection)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newEntity As ControlPartnerEntity
            Dim newCollection As New ControlPartnerCollection
            For Each entity As ControlPartnerEntity In Me
                newEntity = entity.Clone()
                newCollection.Add(newEntity)
            Next
            Return newCollection
        End Function

    End Class
End Namespace
