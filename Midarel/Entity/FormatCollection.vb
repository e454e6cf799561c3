Namespace Entity

    ''' <summary>
    ''' 書式コレクション
    ''' </summary>
    ''' <remarks>Sort() orders the entries by area and key (FormatEntity.CompareTo).</remarks>
    Public Class FormatCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of FormatEntity)

        ''' <summary>
        ''' The first entry of the area with the key, or Nothing when there is none.
        ''' </summary>
        Public Function GetFormat(ByVal area As FormatAreas, ByVal key As String) As FormatEntity
            For Each entity As FormatEntity In Me
                If entity.Area = area AndAlso String.Equals(entity.Key, key) Then
                    Return entity
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The whole-area entry (key "-1"), or Nothing.
        ''' </summary>
        Public Function GetFormat(ByVal area As FormatAreas) As FormatEntity
            Return Me.GetFormat(area, "-1")
        End Function

        ''' <summary>
        ''' The Value of GetFormat(area, key), or Nothing when there is no such entry.
        ''' </summary>
        Public Function GetFormatValue(ByVal area As FormatAreas, ByVal key As String) As String
            Dim entity As FormatEntity = Me.GetFormat(area, key)
            If entity Is Nothing Then Return Nothing
            Return entity.Value
        End Function

        ''' <summary>
        ''' The Value of the whole-area entry (key "-1"), or Nothing.
        ''' </summary>
        Public Function GetFormatValue(ByVal area As FormatAreas) As String
            Return Me.GetFormatValue(area, "-1")
        End Function

    End Class

End Namespace
