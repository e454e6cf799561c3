' Keeps per-column visibility entries, looks one up by column index with a binary search, and
' copies the whole set entry by entry on Clone.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.Linq

Namespace Entity

    Public Class ColumnVisibilityCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ColumnVisibilityEntity)
        Implements ICloneable

        Public Overloads Sub Add(ByVal index As Int32, ByVal visible As Boolean)
            Me.Add(New ColumnVisibilityEntity(index, visible))
        End Sub

        Public Function GetEntity(ByVal index As Int32) As ColumnVisibilityEntity
            With Me
                Dim find As New ColumnVisibilityEntity()
                find.Index = index
                ' The probe carries only Index, which is all CompareTo looks at. A binary search
                ' assumes the entries sit in ascending Index order.
                Dim i As Int32 = .BinarySearch(find)
                ' Writes output only in builds compiled with DEBUG defined.
                Debug.WriteLineIf((i < 0), String.Format("Not Found Column Visible Entity. (index = {0})", index))
                If (i < 0) Then
                    Return Nothing
                Else
                    Return Me.Item(i)
                End If
            End With
        End Function

        Public Shadows Function Clone() As ColumnVisibilityCollection
            Return DirectCast(Me.CloneableClone(), ColumnVisibilityCollection)
        End Function

        Public Function CloneableClone() As Object
            Dim other As New ColumnVisibilityCollection()
            ' Each entry is cloned and added in the same order, so the copy keeps the source's
            ' ordering.
            For Each item As ColumnVisibilityEntity In Me
                other.Add(item.Clone())
            Next
            Return other
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.CloneableClone
        End Function


    End Class
End Namespace
