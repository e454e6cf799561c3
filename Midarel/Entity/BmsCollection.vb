Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' BMS基本設定情報コレクション (the root of the System file)
    ''' </summary>
    Public Class BmsCollection

        Private _items As New List(Of BmsEntity)

        ''' <summary>
        ''' There is no setter, so XmlSerializer adds the Bms elements to this list.
        ''' </summary>
        <XmlArrayItem("Bms", GetType(BmsEntity))> _
        Public ReadOnly Property Items() As List(Of BmsEntity)
            Get
                Return Me._items
            End Get
        End Property

        ''' <summary>
        ''' The first entry of the system type, whatever its server type, or Nothing.
        ''' </summary>
        Public Function GetEntity(ByVal systemType As SystemTypes) As BmsEntity
            For Each entity As BmsEntity In Me._items
                If entity.SystemType = systemType Then
                    Return entity
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The first entry of the system type and server type, or Nothing.
        ''' </summary>
        Public Function GetEntity(ByVal systemType As SystemTypes, ByVal serverType As ServerTypes) As BmsEntity
            For Each entity As BmsEntity In Me._items
                If entity.SystemType = systemType AndAlso entity.ServerType = serverType Then
                    Return entity
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' A new collection holding the entries (not copies) of the system type.
        ''' </summary>
        Public Function GetCollection(ByVal systemType As SystemTypes) As BmsCollection
            Dim result As New BmsCollection
            For Each entity As BmsEntity In Me._items
                If entity.SystemType = systemType Then
                    result.Items.Add(entity)
                End If
            Next
            Return result
        End Function

    End Class

End Namespace
