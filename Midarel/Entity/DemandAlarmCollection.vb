' Keeps DemandAlarmEntity items and finds them by key through a binary search. Lookups therefore
' rely on the list being ordered by DemandAlarmEntity.CompareTo (ServerNo, then InterfaceNo, then
' ChannelNo); Clone copies every item.
Namespace Entity

    Public Class DemandAlarmCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of DemandAlarmEntity)
        Implements ICloneable

#Region " パブリックメソッド "

        Public Function GetEntity(target As DemandAlarmEntity) As DemandAlarmEntity
            ' The target only needs ServerNo, InterfaceNo and ChannelNo set; the comparison
            ' ignores DemandAlarm, so the stored item comes back with its own value.
            Dim idx = Me.BinarySearch(target)
            If idx > -1 Then
                Return Me(idx)
            Else
                Return Nothing
            End If
        End Function

#End Region

#Region " ICloneable "

        Public Shadows Function Clone() As DemandAlarmCollection
            Return DirectCast(CloneableClone(), DemandAlarmCollection)
        End Function
        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim cln As New DemandAlarmCollection
            For Each item As DemandAlarmEntity In Me
                cln.Add(item.Clone)
            Next
            Return cln
        End Function

#End Region

    End Class

End Namespace
