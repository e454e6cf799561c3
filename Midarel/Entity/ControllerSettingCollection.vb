' A list of ControllerSettingEntity with lookups by setting number and by connected outdoor
' number, a method that removes one outdoor connection from every setting, and a deep clone.
Imports PSC.Framework.Collections

Namespace Entity

  Public Class ControllerSettingCollection
        Inherits GenericCollection(Of ControllerSettingEntity)
    Implements ICloneable

    Public Function GetEntity(ByVal no As Integer) As ControllerSettingEntity
      ' A probe entity built from the number is searched for; a negative result gives Nothing.
      Dim index As Integer = Me.BinarySearch(New ControllerSettingEntity(no))
      If index > -1 Then
        Return Me(index)
      Else
        Return Nothing
      End If
    End Function

    Public Function GetOutdoorConnectedEntity(ByVal outdoorNo As Integer) As ControllerSettingEntity
      For Each setting As ControllerSettingEntity In Me
        ' Returns the first setting, in collection order, whose indexer for outdoorNo is true; if
        ' none is true, the result is Nothing.
        If setting(outdoorNo) Then Return setting
      Next
      Return Nothing
    End Function

    Public Sub RemoveConnectSetting(ByVal outdoorNo As Integer)
      For Each setting As ControllerSettingEntity In Me
        ' Applied to every setting, not just the first connected one.
        setting.RemoveConnectSetting(outdoorNo)
      Next
    End Sub

#Region " Clone "
    Public Shadows Function Clone() As ControllerSettingCollection
      Return DirectCast(CloneableClone(), ControllerSettingCollection)
    End Function
    Public Function CloneableClone() As Object
      Dim Value As New ControllerSettingCollection
      For Each settings As ControllerSettingEntity In Me
        Value.Add(settings.Clone)
      Next

      Return Value
    End Function
    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function

#End Region ' Clone
  End Class
End Namespace
