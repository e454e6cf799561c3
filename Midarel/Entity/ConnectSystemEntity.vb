' Records one connected system: a link number, a system number, two names and an indoor count.
' Cloning copies all five values. Ordering compares TccLinkNo, then No, then SystemName, then
' LineName, each consulted only when the earlier keys tie; IndoorCount plays no part in ordering.
Namespace Entity
    Public Class ConnectSystemEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ConnectSystemEntity)

        Public Property TccLinkNo As Integer

        Public Property No As Integer

        Public Property SystemName As String

        Public Property LineName As String

        Public Property IndoorCount As Integer

        Public Shadows Function Clone() As ConnectSystemEntity
            Return CType(CloneableClone(), ConnectSystemEntity)
        End Function

        Public Function CloneableClone() As Object
            Dim system As New ConnectSystemEntity
            ' Copies through the auto-property backing fields directly; the result is the same as
            ' using the properties.
            system.TccLinkNo = _TccLinkNo
            system.No = _No
            system.SystemName = _SystemName
            system.LineName = _LineName
            system.IndoorCount = _IndoorCount
            Return system
        End Function

        Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
            Return CloneableClone()
        End Function

        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is ConnectSystemEntity Then
                Return Me.CompareTo(CType(obj, ConnectSystemEntity))
            End If
            ' Any argument that is not a ConnectSystemEntity, including Nothing, raises
            ' ArgumentException here.
            Throw New ArgumentException("obj")
        End Function

        Public Function CompareTo(other As ConnectSystemEntity) As Integer Implements IComparable(Of ConnectSystemEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            Dim cmp As Integer = Me.TccLinkNo.CompareTo(other.TccLinkNo)
            If cmp <> 0 Then
                Return cmp
            End If
            cmp = Me.No.CompareTo(other.No)
            If cmp <> 0 Then
                Return cmp
            End If
            ' The names are compared with String.CompareTo, which is culture-sensitive, so name
            ' order can vary with the current culture.
            cmp = Me.SystemName.CompareTo(other.SystemName)
            If cmp <> 0 Then
                Return cmp
            End If
            Return Me.LineName.CompareTo(other.LineName)
        End Function
    End Class


End Namespace
