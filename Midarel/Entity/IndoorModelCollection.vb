' Describes a joint unit model and a collection of them. Each model has a number, an integer type
' code, a name, branch and pipe values, minimum and maximum outdoor power and horse power, and
' image references. No and UnitType are serialized as XML attributes and the rest as elements.
' Every property is a value type or a string, so Clone copies all eleven and the copy shares
' nothing mutable with the source. Ordering uses No alone, while Equals and GetHashCode cover all
' eleven properties.
Imports System.ComponentModel
Imports PSC.Framework.Util


Namespace Entity

    ''' <summary> ジョイントユニットモデル </summary>
    Public Class JointModel
        Implements ICloneable, IComparable, IComparable(Of JointModel), IEquatable(Of JointModel)

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor; every field starts at 0 or
        ''' String.Empty.
        ''' </summary>
        Public Sub New()

        End Sub

        Private _no As Integer

        ''' <summary>
        ''' 機種No
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>管理NoのNo部分</remarks>
        <Xml.Serialization.XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property

        ''' <summary>
        ''' A plain Integer, not the UnitTypes enum used by IndoorCapacity, so no flag tests are
        ''' applied to it here.
        ''' </summary>
        Private _unitType As Integer
        ''' <summary>機種タイプ</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>管理NoのType部分</remarks>
        <Xml.Serialization.XmlAttribute()> _
        Public Property UnitType() As Integer
            Get
                Return _unitType
            End Get
            Set(ByVal value As Integer)
                _unitType = value
            End Set
        End Property

        Private _name As String = String.Empty
        ''' <summary>
        ''' 機種名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        Private _branch As Integer
        Public Property Branch() As Integer
            Get
                Return _branch
            End Get
            Set(ByVal value As Integer)
                _branch = value
            End Set
        End Property

        Private _pipe As Integer
        Public Property Pipe() As Integer
            Get
                Return _pipe
            End Get
            Set(ByVal value As Integer)
                _pipe = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing keeps MinOutdoorPower at or below MaxOutdoorPower, or MinHorsePower at or below
        ''' MaxHorsePower; each of the four bounds is set on its own.
        ''' </summary>
        Private _minOutdoorPower As Double
        Public Property MinOutdoorPower() As Double
            Get
                Return _minOutdoorPower
            End Get
            Set(ByVal value As Double)
                _minOutdoorPower = value
            End Set
        End Property

        Private _maxOutdoorPower As Double
        Public Property MaxOutdoorPower() As Double
            Get
                Return _maxOutdoorPower
            End Get
            Set(ByVal value As Double)
                _maxOutdoorPower = value
            End Set
        End Property

        Private _minHorsePower As Double
        Public Property MinHorsePower() As Double
            Get
                Return _minHorsePower
            End Get
            Set(ByVal value As Double)
                _minHorsePower = value
            End Set
        End Property

        Private _maxHorsePower As Double
        Public Property MaxHorsePower() As Double
            Get
                Return _maxHorsePower
            End Get
            Set(ByVal value As Double)
                _maxHorsePower = value
            End Set
        End Property

        ''' <summary>
        ''' DefaultValue("") matches the String.Empty initializer, so an unset image is left out of
        ''' the XML and reads back as String.Empty. Metafile below works the same way.
        ''' </summary>
        Private _image As String = String.Empty
        ''' <summary>
        ''' 画像ファイル
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Image() As String
            Get
                Return Me._image
            End Get
            Set(ByVal value As String)
                Me._image = value
            End Set
        End Property

        Private _metafile As String = String.Empty
        ''' <summary>
        ''' メタファイル
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Metafile() As String
            Get
                Return Me._metafile
            End Get
            Set(ByVal value As String)
                Me._metafile = value
            End Set
        End Property

#Region "ICloneable メンバー"

        Public Function Clone() As Midarel.Entity.JointModel
            Return CType(CloneableClone(), JointModel)
        End Function
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' A member-by-member copy. Since every property is a value type or a string, nothing
            ' further needs deep copying.
            Dim clone As New JointModel()

            With clone
                .No = Me.No
                .UnitType = Me.UnitType
                .Name = Me.Name
                .Branch = Me.Branch
                .Pipe = Me.Pipe
                .MinOutdoorPower = Me.MinOutdoorPower
                .MaxOutdoorPower = Me.MaxOutdoorPower
                .MinHorsePower = Me.MinHorsePower
                .MaxHorsePower = Me.MaxHorsePower
                .Image = Me.Image
                .Metafile = Me.Metafile
            End With

            Return clone
        End Function

#End Region

#Region "IComparable(Of JointModel) メンバー"

        ''' <summary>
        ''' Nothing, or an object that is not a JointModel, raises ArgumentException.
        ''' </summary>
        Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is JointModel) Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(DirectCast(obj, JointModel))
        End Function
        ''' <summary>
        ''' Returns the raw difference of the two numbers rather than -1, 0 or 1. No 10 against No 3
        ''' gives 7, and No 3 against No 10 gives -7, so callers should rely only on the sign.
        ''' </summary>
        Public Function CompareTo(ByVal other As JointModel) As Integer Implements System.IComparable(Of Midarel.Entity.JointModel).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' 機種Noのみで比較する
            Return Me.No - other.No
        End Function

#End Region

#Region "IEquatable(Of JointModel) メンバー"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf (obj) Is JointModel Then
                Return False
            End If

            Return Equals(DirectCast(obj, JointModel))
        End Function
        Public Overloads Function Equals(ByVal other As JointModel) As Boolean Implements System.IEquatable(Of Midarel.Entity.JointModel).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' Compares all eleven properties with non-short-circuit And. The doubles use
            ' Double.Equals, so even a tiny rounding difference in a power bound makes two entries
            ' unequal.
            Return (Me.No.Equals(other.No) And Me.UnitType.Equals(other.UnitType) And _
                    Me.Name.Equals(other.Name) And Me.Branch.Equals(other.Branch) And Me.Pipe.Equals(other.Pipe) And _
                    Me.MinOutdoorPower.Equals(other.MinOutdoorPower) And Me.MaxOutdoorPower.Equals(other.MaxOutdoorPower) And _
                    Me.MinHorsePower.Equals(other.MinHorsePower) And Me.MaxHorsePower.Equals(other.MaxHorsePower) And _
                    Me.Image.Equals(other.Image) And Me.Metafile.Equals(other.Metafile))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of the same eleven properties that Equals compares, so equal entries
            ' hash alike. The value changes whenever any property changes.
            Return (Me.No.GetHashCode Xor Me.UnitType.GetHashCode Xor Me.Name.GetHashCode Xor _
                   Me.Branch.GetHashCode Xor Me.Pipe.GetHashCode Xor Me.MinOutdoorPower.GetHashCode Xor Me.MaxOutdoorPower.GetHashCode Xor Me.MinHorsePower.GetHashCode Xor Me.MaxHorsePower.GetHashCode Xor _
                   Me.Image.GetHashCode Xor Me.Metafile.GetHashCode)
        End Function

        ''' <summary>
        ''' Nothing on both sides is equal, Nothing on one side is not, and otherwise the typed
        ''' Equals decides.
        ''' </summary>
        Public Shared Operator =(ByVal x As JointModel, ByVal y As JointModel) As Boolean
            If (x Is Nothing Or y Is Nothing) Then
                Return (x Is Nothing And y Is Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As JointModel, ByVal y As JointModel) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class


    ''' <summary> ジョイントユニットモデル全件コレクション </summary>
    Public Class JointModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of JointModel)
        Implements ICloneable



        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

        End Sub

#Region "ICloneable メンバー"

        Public Overloads Function Clone() As Midarel.Entity.JointModelCollection
            Return CType(CloneableClone(), JointModelCollection)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Clones each entry in enumeration order into a new collection; an empty source gives
            ' an empty copy.
            Dim clone As New JointModelCollection

            ' 各ジョイントユニットモデルのコピー
            Dim im As JointModel
            For Each im In Me
                clone.Add(im.Clone())
            Next

            Return clone
        End Function

#End Region

    End Class
End Namespace
