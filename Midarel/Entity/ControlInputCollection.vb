' A list of ControlInputEntity with a lookup that locates an entry by its key fields and a deep
' copy that clones each entry.
Imports PSC.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity
  ''' <summary> 連系信号入力</summary>
  ''' <remarks></remarks>
  Public Class ControlInputCollection
    Inherits GenericCollection(Of ControlInputEntity)
    Implements ICloneable

    Public Function GetEntity(ByVal target As ControlInputEntity) As ControlInputEntity

      ' Any negative result from BinarySearch is treated as not found and gives Nothing; a zero or
      ' positive index returns the stored entry, not the target passed in.
      Dim index As Integer = Me.BinarySearch(target)

      If index > -1 Then
        Return Me(index)
      Else
        Return Nothing
      End If

    End Function

#Region " Clone "
    Public Shadows Function Clone() As ControlInputCollection
      Return DirectCast(CloneableClone, ControlInputCollection)
    End Function
    Protected Function CloneableClone() As Object
      Dim Value As New ControlInputCollection
      For Each v As ControlInputEntity In Me
        Value.Add(v.Clone)
      Next
      Return Value
    End Function
    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function

#End Region

  End Class


End Namespace
