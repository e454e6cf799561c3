' Typed collection of zone names that adds lookups by number and a list of distinct names.
Namespace Entity
''' <summary>
''' 抽象：ゾーン名一覧を表すコレクション
''' </summary>
Public Class ZoneNameCollection
    Inherits PSC.Framework.Collections.GenericCollection(Of ZoneNameEntity)

    ''' <summary>
    ''' Linear scan returning the first entity whose No matches, or Nothing; entries with a repeated
    ''' number after the first are never reached.
    ''' </summary>
    Public Overloads Function GetEntity(ByVal no As Integer) As ZoneNameEntity
        For Each entity As ZoneNameEntity In Me
            If entity.No = no Then
                Return entity
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns an empty string rather than Nothing when no entity has the number.
    ''' </summary>
    Public Overloads Function GetZoneName(ByVal no As Integer) As String
        Dim entity As ZoneNameEntity = Me.GetEntity(no)
        If entity Is Nothing Then Return String.Empty
        Return entity.Name
    End Function

    Public Function GetZoneNames() As String()
        Dim result As New List(Of String)
        For Each zoneName As ZoneNameEntity In Me
            ' Keeps the first occurrence of each name in collection order; Contains compares
            ' case-sensitively.
            If result.Contains(zoneName.Name) = False Then
                result.Add(zoneName.Name)
            End If
        Next
        Return result.ToArray
    End Function

End Class

End Namespace
