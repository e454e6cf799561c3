' Describes one indoor unit model: its number and names, a set of option flags read through three
' Boolean helpers, image references, and three owned collections of capacity entries, remote
' controllers and humidifiers. IndoorModelCollection holds many such models. Cloning flows
' downward: the collection clones each model, and each model fills its own fresh collections from
' clones of the source's collections. Ordering uses only No, while equality compares every
' property and the three collections item by item.
Imports System.ComponentModel


Namespace Entity

    ''' <summary> 室内機モデル </summary>
    Public Class IndoorModel
        Implements ICloneable, IComparable, IComparable(Of IndoorModel), IEquatable(Of IndoorModel)

        ''' <summary> 機種No </summary>
        Private _no As Integer
        ''' <summary>
        ''' Written as an XML attribute; CompareTo orders models by this value alone.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property

        ''' <summary> 機種名称 </summary>
        Private _name As String = String.Empty
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        ''' <summary> 機種略称 </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _shortName As String = String.Empty
        Public Property ShortName() As String
            Get
                Return Me._shortName
            End Get
            Set(ByVal value As String)
                Me._shortName = value
            End Set
        End Property

        ''' <summary> オプション </summary>
        ''' <remarks></remarks>
        Private _options As ModelOptions
        ''' <summary>
        ''' A flag set: IsConnectablePmv, IsConnectableHeater and IsDuctType each test one flag of
        ''' it, so assigning Options changes all three answers at once.
        ''' </summary>
        Public Property Options() As ModelOptions
            Get
                Return Me._options
            End Get
            Set(ByVal value As ModelOptions)
                Me._options = value
            End Set
        End Property

        ''' <summary>
        ''' PMV接続可否
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsConnectablePmv() As Boolean
            Get
                ' True only when every bit of ModelOptions.Pmv is present in _options; other bits
                ' do not change the answer. The heater and duct helpers below apply the same test
                ' to their own flag.
                Return ((Me._options And ModelOptions.Pmv) = ModelOptions.Pmv)
            End Get
        End Property

        ''' <summary>
        ''' ヒーター接続可否
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsConnectableHeater() As Boolean
            Get
                Return ((Me._options And ModelOptions.Heater) = ModelOptions.Heater)
            End Get
        End Property

        ''' <summary>
        ''' オプションによる判定結果を返却する
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsDuctType() As Boolean
            Get
                Return ((Me._options And ModelOptions.Duct) = ModelOptions.Duct)
            End Get
        End Property

        ''' <summary> 画像情報 </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _image As String = String.Empty
        Public Property Image() As String
            Get
                Return Me._image
            End Get
            Set(ByVal value As String)
                Me._image = value
            End Set
        End Property

        ''' <summary>
        ''' メタビジョン情報
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _metafile As String = String.Empty
        Public Property Metafile() As String
            Get
                Return Me._metafile
            End Get
            Set(ByVal value As String)
                Me._metafile = value
            End Set
        End Property

        ''' <summary> 容量情報 </summary>
        ''' <remarks></remarks>
        Private _capacity As IndoorCapacityCollection = New IndoorCapacityCollection
        ''' <summary>
        ''' The property has no setter, so Clone and XML deserialization add into this existing
        ''' collection rather than assigning a new one.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem(GetType(IndoorCapacity))> _
        Public ReadOnly Property Capacity() As IndoorCapacityCollection
            Get
                Return Me._capacity
            End Get
        End Property

        ''' <summary> リモコンコレクション </summary>
        ''' <remarks></remarks>
        Private _remote As RemoteControllerCollection = New RemoteControllerCollection
        ''' <summary>
        ''' Each item is written as a RemoteControl element of type RemoteController, so renaming
        ''' the element changes both the XML that is written and the XML that can be read.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem("RemoteControl", GetType(RemoteController))>
        Public ReadOnly Property Remote() As RemoteControllerCollection
            Get
                Return Me._remote
            End Get
        End Property

        ''' <summary> 加湿器コレクション </summary>
        Private _humidifiers As HumidifierCollection = New HumidifierCollection
        <Xml.Serialization.XmlArrayItem("Humidifier", GetType(HumidifierEntity))>
        Public ReadOnly Property Humidifiers() As HumidifierCollection
            Get
                Return _humidifiers
            End Get
        End Property

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor; the field initializers have
        ''' already created the three collections by the time it runs.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "ICloneable メンバー"

        Public Function Clone() As Midarel.Entity.IndoorModel
            Return CType(CloneableClone(), IndoorModel)
        End Function
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Scalars are copied directly, and each collection is filled by AddRange from the
            ' source collection's Clone. The new model never shares a collection object with the
            ' source, and every Capacity entry is a separate IndoorCapacity copy.
            Dim clone As New IndoorModel()

            With clone
                .No = Me.No
                .Name = Me.Name
                .ShortName = Me.ShortName
                .Options = Me.Options
                .Image = Me.Image
                .Metafile = Me.Metafile
                .Capacity.AddRange(Me.Capacity.Clone())
                .Remote.AddRange(Me.Remote.Clone())
                .Humidifiers.AddRange(Me.Humidifiers.Clone())
            End With

            Return clone
        End Function

#End Region

#Region "IComparable(Of IndoorModel) メンバー"

        ''' <summary>
        ''' Nothing, or an object that is not an IndoorModel, raises ArgumentException.
        ''' </summary>
        Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is IndoorModel) Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(DirectCast(obj, IndoorModel))
        End Function
        ''' <summary>
        ''' Only No matters: two models with No 4 compare as 0 even if their names and capacities
        ''' differ.
        ''' </summary>
        Public Function CompareTo(ByVal other As IndoorModel) As Integer Implements System.IComparable(Of Midarel.Entity.IndoorModel).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' 機種Noのみで比較する
            Return Me.No.CompareTo(other.No)
        End Function

#End Region

#Region "IEquatable(Of IndoorModel) メンバー"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf (obj) Is IndoorModel Then
                Return False
            End If

            Return Equals(DirectCast(obj, IndoorModel))
        End Function
        Public Overloads Function Equals(ByVal other As IndoorModel) As Boolean Implements System.IEquatable(Of Midarel.Entity.IndoorModel).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' All nine parts are evaluated because And does not short-circuit. SequenceEqual walks
            ' the collections in order using each element type's default equality, which for
            ' Capacity is IndoorCapacity.Equals, so the same entries in a different order make the
            ' models unequal.
            Return (Me.No.Equals(other.No) And Me.Name.Equals(other.Name) And Me.ShortName.Equals(other.ShortName) And Me.Options.Equals(other.Options) And _
                    Me.Image.Equals(other.Image) And Me.Metafile.Equals(other.Metafile) And _
                    Me.Capacity.SequenceEqual(other.Capacity) And Me.Remote.SequenceEqual(other.Remote) And Me.Humidifiers.SequenceEqual(other.Humidifiers))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Each collection contributes only its Count, so Equal models still hash alike without
            ' walking every entry.
            Return (Me.No.GetHashCode Xor Me.Name.GetHashCode Xor Me.ShortName.GetHashCode Xor Me.Options.GetHashCode Xor _
                    Me.Image.GetHashCode Xor Me.Metafile.GetHashCode Xor _
                    Me.Capacity.Count.GetHashCode Xor Me.Remote.Count.GetHashCode Xor Me.Humidifiers.Count.GetHashCode)
        End Function

        ''' <summary>
        ''' Nothing on both sides is equal, Nothing on one side is not, and otherwise the typed
        ''' Equals compares all nine parts.
        ''' </summary>
        Public Shared Operator =(ByVal x As IndoorModel, ByVal y As IndoorModel) As Boolean
            If (x Is Nothing Or y Is Nothing) Then
                Return (x Is Nothing And y Is Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As IndoorModel, ByVal y As IndoorModel) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class


    ''' <summary> 室内機モデル全件コレクション </summary>
    ''' <remarks></remarks>
    Public Class IndoorModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of IndoorModel)
        Implements ICloneable


#Region "ICloneable メンバー"

        Public Overloads Function Clone() As Midarel.Entity.IndoorModelCollection
            Return CType(CloneableClone(), IndoorModelCollection)
        End Function

        ''' <summary>
        ''' Clones each model in enumeration order, so the result holds independent models in the
        ''' source's order; an empty source gives an empty collection.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim clone As New IndoorModelCollection

            ' 各室内機モデルのコピー
            Dim im As IndoorModel
            For Each im In Me
                clone.Add(im.Clone())
            Next

            Return clone
        End Function

#End Region

    End Class

End Namespace
