' A list of ConnectSystemEntity that can drop every entry with a given outdoor number and make a
' deep copy whose entries are cloned one by one.
Imports PSC.Framework.Collections

Namespace Entity
    Public Class ConnectSystemColletion
        Inherits GenericCollection(Of ConnectSystemEntity)
        Implements ICloneable

        Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
            Dim removed As Integer = 0
            For i As Integer = 0 To Count - 1
                ' The loop bound is fixed at the starting Count, so the index is shifted back by
                ' the number already removed. For Nos [1,2,2,3] with outdoorNo 2: i=1 removes
                ' index 1; i=2 reads index 1, the second 2, and removes it; i=3 reads index 1,
                ' which is now 3.
                Dim s As ConnectSystemEntity = Me(i - removed)
                If s.No = outdoorNo Then
                    Me.RemoveAt(i - removed)
                    removed += 1
                End If
            Next
        End Sub

        Public Shadows Function Clone() As ConnectSystemColletion
            Return DirectCast(CloneableClone, ConnectSystemColletion)
        End Function

        Public Function CloneableClone() As Object
            Dim ret As New ConnectSystemColletion
            For Each system As ConnectSystemEntity In Me
                ret.Add(system.Clone)
            Next
            Return ret
        End Function

        Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
            Return CloneableClone()
        End Function

    End Class


End Namespace
