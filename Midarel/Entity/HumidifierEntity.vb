' Describes a humidifier with a number, a name, image and drawing names, and an ordered list of
' capacity-rank strings, plus a typed collection of such humidifiers. Ordering uses the number
' alone, while equality also requires the rank lists to match element by element in order. The
' hash uses only the rank count so that it stays consistent with that equality. Cloning copies the
' ranks into a new list, and the collection clone copies each humidifier.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 加湿器实体
    ''' </summary>
    Public Class HumidifierEntity
        Implements ICloneable, IComparable, IComparable(Of HumidifierEntity), IEquatable(Of HumidifierEntity)
#Region " 字段 "
        Private _no As Integer
        Private _name As String = String.Empty
        Private _image As String = String.Empty
        Private _metafile As String = String.Empty
        ''' <summary>
        ''' The list is created in the constructor, and the read-only CapacityRank property exposes
        ''' this same list, so ranks are added to it in place. Element order matters for Equals.
        ''' </summary>
        Private _capacityRank As List(Of String)
#End Region

#Region " 属性 "

        ''' <summary>
        ''' 设备编号
        ''' </summary>
        <XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        ''' <summary>
        ''' 名称
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' 图片名
        ''' </summary>
        ''' <value>图片名称</value>
        ''' <returns>图片名称</returns>
        Public Property Image() As String
            Get
                Return _image
            End Get
            Set(ByVal value As String)
                _image = value
            End Set
        End Property

        ''' <summary>
        ''' 图纸名
        ''' </summary>
        Public Property Metafile() As String
            Get
                Return _metafile
            End Get
            Set(ByVal value As String)
                _metafile = value
            End Set
        End Property

        ''' <summary>
        ''' 容量比(100% 120% ...)
        ''' </summary>
        ''' <value>容量比</value>
        ''' <returns>容量比</returns>
        Public ReadOnly Property CapacityRank() As List(Of String)
            Get
                Return _capacityRank
            End Get
        End Property

#End Region

#Region " 构造函数 "

        Public Sub New()
            ' Creates the rank list up front so CapacityRank never returns Nothing on a freshly
            ' constructed instance.
            Me._capacityRank = New List(Of String)
        End Sub

#End Region

#Region " ICloneable成员 "

        ''' <summary>
        ''' 创建一个与当前实例相同的新对象。
        ''' </summary>
        ''' <returns>与此实例相同的新对象</returns>
        Public Function Clone() As HumidifierEntity
            Return CType(CloneableClone(), HumidifierEntity)
        End Function

        ''' <summary>
        ''' 创建一个与当前实例相同的新对象。
        ''' </summary>
        ''' <returns>与此实例相同的新对象</returns>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim result As New HumidifierEntity
            With result
                .No = Me.No
                .Name = Me.Name
                .Image = Me.Image
                .Metafile = Me.Metafile
                ' Copies each rank string into the clone's own list, so adding or removing ranks
                ' on one instance does not affect the other.
                For Each rank As String In Me.CapacityRank
                    .CapacityRank.Add(rank)
                Next
            End With
            Return result
        End Function

#End Region

#Region " IComparable成员 "

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Anything that is not a HumidifierEntity, including Nothing, raises
            ' ArgumentException.
            If Not TypeOf obj Is HumidifierEntity Then Throw New ArgumentException("obj")

            Return Me.CompareTo(DirectCast(obj, HumidifierEntity))
        End Function

#End Region

#Region " IComparableT成员 "

        Public Function CompareTo(ByVal other As HumidifierEntity) As Integer Implements System.IComparable(Of HumidifierEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' The sign of the difference orders by number: No 10 against No 4 gives 6, so 10 sorts
            ' after 4.
            Return Me.No - other.No
        End Function

#End Region

#Region " IEquatableT成员 "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is HumidifierEntity Then Return False

            Return Me.Equals(DirectCast(obj, HumidifierEntity))
        End Function

        Public Overloads Function Equals(ByVal other As HumidifierEntity) As Boolean Implements System.IEquatable(Of HumidifierEntity).Equals
            If other Is Nothing Then Return False

            ' SequenceEqual requires the same ranks in the same order, so a list of "100%" then
            ' "120%" is not equal to "120%" then "100%".
            Return Me.No.Equals(other.No) And
                Me.Name.Equals(other.Name) And
                Me.Image.Equals(other.Image) And
                Me.Metafile.Equals(other.Metafile) And
                Me.CapacityRank.SequenceEqual(other.CapacityRank)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only the rank count enters the hash. Lists equal under SequenceEqual always have the
            ' same count, so equal instances share a hash.
            Return Me.No.GetHashCode() And
                Me.Name.GetHashCode() And
                Me.Image.GetHashCode() And
                Me.Metafile.GetHashCode() And
                Me.CapacityRank.Count.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As HumidifierEntity, ByVal y As HumidifierEntity) As Boolean
            ' Two nulls compare equal and a null left side never equals an instance. Otherwise the
            ' typed Equals decides, returning False for a null right side.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As HumidifierEntity, ByVal y As HumidifierEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

    Public Class HumidifierCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of HumidifierEntity)
        Implements ICloneable

        Public Function Clone() As HumidifierCollection
            Return CType(CloneableClone(), HumidifierCollection)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim result As New HumidifierCollection
            For Each model As HumidifierEntity In Me
                ' Each humidifier is cloned and added in the original order, giving the new
                ' collection independent instances.
                result.Add(model.Clone())
            Next
            Return result
        End Function
    End Class
End Namespace
