' Describes a system model entry: system type, device type code, name, model designation, drawing
' files, connection limit and a distributed-power flag. Clone copies the auto-properties one by
' one, CompareTo orders entries by a three-level key, and Equals compares every property. A
' matching XOR hash and = / <> operators complete the equality support, and the collection class
' clones each entry.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' システムモデルを表します。
    ''' </summary>
    ''' <remarks>
    ''' システムモデルを表す構造体です。
    ''' </remarks>
    Public Class SystemModel
        Implements ICloneable, IComparable, IComparable(Of SystemModel), IEquatable(Of SystemModel)

        Public Property SystemType As SystemTypes = SystemTypes.None 'システムタイプ
        Public Property DeviceType As Integer = 0 'デバイスタイプ
        Public Property Name As String = String.Empty '名称
        Public Property ModelName As String = String.Empty '型式
        Public Property Image As String = String.Empty 'イメージファイル名
        Public Property Metafile As String = String.Empty 'メタファイル名
        ''' <summary>
        ''' No initializer, so it starts at 0. It serves as the last tie-breaker in CompareTo.
        ''' </summary>
        Public Property MaxConnection As Integer
        Public Property PowerDistribution As Boolean '分散電源の有り無し

#Region "ICloneable"
        ''' <summary>
        ''' システムモデルのクローンを生成します。
        ''' </summary>
        ''' <returns>システムモデルのクローン。</returns>
        Public Function Clone() As SystemModel
            Return CType(CloneableClone(), SystemModel)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New SystemModel
            With r
                .SystemType = Me.SystemType
                .DeviceType = Me.DeviceType
                .Name = Me.Name
                .ModelName = Me.ModelName
                .Image = Me.Image
                .Metafile = Me.Metafile
                .MaxConnection = Me.MaxConnection
                .PowerDistribution = Me.PowerDistribution
            End With

            Return r
        End Function
#End Region
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not TypeOf obj Is SystemModel Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, SystemModel))
        End Function

        Public Function CompareTo(ByVal other As SystemModel) As Integer Implements System.IComparable(Of SystemModel).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders by SystemType, then DeviceType, then MaxConnection; each later key is
            ' consulted only when the earlier ones tie. With equal SystemType and DeviceType,
            ' MaxConnection 16 sorts before 64. Name and the file names do not affect order, so
            ' entries equal in all three keys compare as 0.
            Dim r As Integer = Me.SystemType.CompareTo(other.SystemType)
            If r = 0 Then r = Me.DeviceType.CompareTo(other.DeviceType)
            If r = 0 Then r = Me.MaxConnection.CompareTo(other.MaxConnection)
            Return r
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is SystemModel Then
                ' Calls the typed overload; Nothing and other types return False.
                Return Equals(CType(obj, SystemModel))
            Else
                Return False
            End If
        End Function

        Public Overloads Function Equals(ByVal other As SystemModel) As Boolean Implements System.IEquatable(Of SystemModel).Equals
            If other Is Nothing Then Return False
            ' All eight properties must match, and And evaluates each comparison.
            Dim b As Boolean = Me.SystemType.Equals(other.SystemType) And _
            Me.DeviceType.Equals(other.DeviceType) And _
            Me.Name.Equals(other.Name) And _
            Me.ModelName.Equals(other.ModelName) And _
            Me.Image.Equals(other.Image) And _
            Me.Metafile.Equals(other.Metafile) And _
            Me.MaxConnection.Equals(other.MaxConnection) And _
            Me.PowerDistribution.Equals(other.PowerDistribution)
            Return b
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the same eight inputs Equals compares, so equal models hash alike.
            Return Me.SystemType.GetHashCode Xor _
            Me.DeviceType.GetHashCode Xor _
            Me.Name.GetHashCode Xor _
            Me.ModelName.GetHashCode Xor _
            Me.Image.GetHashCode Xor _
            Me.Metafile.GetHashCode Xor _
            Me.MaxConnection.GetHashCode Xor _
            Me.PowerDistribution.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As SystemModel, ByVal y As SystemModel) As Boolean
            ' Two Nothing values are equal; a Nothing left side with an instance on the right is
            ' not.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As SystemModel, ByVal y As SystemModel) As Boolean
            Return Not (x = y)
        End Operator
    End Class

    ''' <summary>
    ''' システムモデルコレクションを表します。
    ''' </summary>
    Public Class SystemModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of SystemModel)
        Implements ICloneable

        Public Function Clone() As SystemModelCollection
            Return CType(CloneableClone(), SystemModelCollection)
        End Function

        ''' <summary>
        ''' Builds a new collection of per-entry clones in the original order.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New SystemModelCollection
            For Each m As SystemModel In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function
    End Class
End Namespace
