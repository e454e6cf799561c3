' Wraps a list of DemandEntity exposed through Demands, whose setter swaps in a whole new list.
' Clone builds a new wrapper and fills its own list with clones of each entity, in the current
' order.
Namespace Entity

    Public Class DemandCollection
        Implements ICloneable
        Private _demands As New List(Of DemandEntity)
        Property Demands() As List(Of DemandEntity)
            Get
                Return _demands
            End Get
            Set(value As List(Of DemandEntity))
                _demands = value
            End Set
        End Property

#Region " ICloneable "

        Public Shadows Function Clone() As DemandCollection
            Return DirectCast(CloneableClone(), DemandCollection)
        End Function

        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim cln As New DemandCollection
            With cln
                ' Reads the field, so the list most recently assigned through Demands is the one
                ' copied.
                For Each item As DemandEntity In _demands
                    .Demands.Add(item.Clone)
                Next
            End With
            Return cln
        End Function

#End Region

    End Class

End Namespace
