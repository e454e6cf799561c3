' Describes one fresh-air fan (FS) model and the typed collection that holds it. The No field is
' the identity used for ordering, so a collection sorted by No supports the binary search in
' EquipmentEntity.GetFSModel(modelNo). Equality, in contrast, compares all eight fields. Clone
' copies the fields one by one, and the collection clone copies each contained model.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 新风换气扇系列实体
    ''' </summary>
    Public Class FSModel
        Implements ICloneable, IComparable, IComparable(Of FSModel), IEquatable(Of FSModel)

        ''' <summary>
        ''' The model number is the only key CompareTo uses. GetFSModel(modelNo) binary-searches on
        ''' it.
        ''' </summary>
        Private _no As Integer
        Private _unitType As Integer
        Private _name As String = String.Empty
        ''' <summary>
        ''' MaxConnect is an inclusive upper bound: EquipmentEntity.GetFSModel accepts any requested
        ''' connection count up to and including it.
        ''' </summary>
        Private _maxConnect As Integer
        ''' <summary>
        ''' MinHorsePower and MaxHorsePower form a range that includes the minimum and excludes the
        ''' maximum when EquipmentEntity.GetFSModel matches a horsepower value.
        ''' </summary>
        Private _minHorsePower As Double
        Private _maxHorsePower As Double
        ''' <summary>
        ''' Image and Metafile start as the empty string, which matches their DefaultValue
        ''' attributes, so XmlSerializer leaves them out for that value.
        ''' </summary>
        Private _image As String = String.Empty
        Private _metafile As String = String.Empty

        ''' <summary>
        ''' 设备编号
        ''' </summary>
        <XmlAttributeAttribute()> _
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        ''' <summary>
        ''' 新风换气扇FS类型
        ''' </summary>
        <XmlAttributeAttribute()> _
        Public Property UnitType() As Integer
            Get
                Return _unitType
            End Get
            Set(ByVal value As Integer)
                _unitType = value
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
        ''' 最大连接数
        ''' </summary>
        Public Property MaxConnect() As Integer
            Get
                Return _maxConnect
            End Get
            Set(ByVal value As Integer)
                _maxConnect = value
            End Set
        End Property

        ''' <summary>
        ''' 最小匹数
        ''' </summary>
        Public Property MinHorsePower() As Double
            Get
                Return _minHorsePower
            End Get
            Set(ByVal value As Double)
                _minHorsePower = value
            End Set
        End Property

        ''' <summary>
        ''' 最大匹数
        ''' </summary>
        Public Property MaxHorsePower() As Double
            Get
                Return _maxHorsePower
            End Get
            Set(ByVal value As Double)
                _maxHorsePower = value
            End Set
        End Property

        ''' <summary>
        ''' 对应图片
        ''' </summary>
        <DefaultValue("")> _
        Public Property Image() As String
            Get
                Return _image
            End Get
            Set(ByVal value As String)
                _image = value
            End Set
        End Property

        ''' <summary>
        ''' 对应的图纸
        ''' </summary>
        <DefaultValue("")> _
        Public Property Metafile() As String
            Get
                Return _metafile
            End Get
            Set(ByVal value As String)
                _metafile = value
            End Set
        End Property


#Region " ICloneable成员 "

        Public Function Clone() As FSModel
            Return CType(CloneableClone(), FSModel)

        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            ' Copies every field into a new instance. All fields are numbers or immutable strings,
            ' so the copy shares no mutable state with the source.
            Dim result As New FSModel
            With result
                .No = Me.No
                .UnitType = Me.UnitType
                .Name = Me.Name
                .MaxConnect = Me.MaxConnect
                .MinHorsePower = Me.MinHorsePower
                .MaxHorsePower = Me.MaxHorsePower
                .Image = Me.Image
                .Metafile = Me.Metafile
            End With
            Return result
        End Function

#End Region

#Region " IComparableT成员 "

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Anything that is not an FSModel, including Nothing, raises ArgumentException.
            If Not TypeOf obj Is FSModel Then Throw New ArgumentException("obj")

            Return Me.CompareTo(DirectCast(obj, FSModel))
        End Function

        Public Function CompareTo(ByVal other As FSModel) As Integer Implements System.IComparable(Of FSModel).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")

            ' The sign of the difference gives the order: No 3 against No 7 yields -4, so 3 sorts
            ' first. Equal numbers give 0 even when other fields differ.
            Return Me.No - other.No
        End Function

#End Region

#Region " IEquatableT成员 "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is FSModel Then Return False

            Return Me.Equals(DirectCast(obj, FSModel))
        End Function

        Public Overloads Function Equals(ByVal other As FSModel) As Boolean Implements System.IEquatable(Of FSModel).Equals
            If other Is Nothing Then Return False

            ' Instances are equal only when all eight fields match. Unlike CompareTo, which looks
            ' at No alone, two models with the same No but different names are unequal.
            Return Me.No.Equals(other.No) And _
                   Me.UnitType.Equals(other.UnitType) And _
                   Me.Name.Equals(other.Name) And _
                   Me.MaxConnect.Equals(other.MaxConnect) And _
                   Me.MinHorsePower.Equals(other.MinHorsePower) And _
                   Me.MaxHorsePower.Equals(other.MaxHorsePower) And _
                   Me.Image.Equals(other.Image) And _
                    Me.Metafile.Equals(other.Metafile)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Equal instances agree on every field, so they produce the same bitwise-And
            ' combination of the field hashes.
            Return Me.No.GetHashCode() And _
                   Me.UnitType.GetHashCode() And _
                   Me.Name.GetHashCode() And _
                   Me.MaxConnect.GetHashCode() And _
                   Me.MinHorsePower.GetHashCode() And _
                   Me.MaxHorsePower.GetHashCode() And _
                   Me.Image.GetHashCode() And _
                   Me.Metafile.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As FSModel, ByVal y As FSModel) As Boolean
            ' Two null references are equal, and a null left side never equals an instance. A
            ' non-null left side defers to the typed Equals, which returns False for a null right
            ' side.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As FSModel, ByVal y As FSModel) As Boolean
            Return Not (x = y)
        End Operator

#End Region


    End Class

    Public Class FSModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of FSModel)
        Implements ICloneable

        Public Function Clone() As FSModelCollection
            Return CType(CloneableClone(), FSModelCollection)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim result As New FSModelCollection
            For Each model As FSModel In Me
                ' Each model is cloned and added in the same order, so the new collection holds
                ' independent copies.
                result.Add(model.Clone())
            Next
            Return result
        End Function
    End Class
End Namespace
