' Defines the outdoor-unit catalogue entities. An OutdoorCapacity holds one capacity variant's
' ratings, heater sizes, electrical values and combined indoor model strings. An OutdoorModel
' groups several variants in its read-only Capacity collection. Both classes follow one pattern:
' XML-serializable properties with defaults, a typed Clone that delegates to the private
' ICloneable implementation and builds an independent copy, ordering by No alone, and value
' equality with matching hash codes and = / <> operators. Each collection class clones by cloning
' every element, so copying an OutdoorModel copies its whole tree of capacities and their string
' lists.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' 室外機の容量を表す構造体です。
    ''' </summary>
    ''' <remarks>
    ''' 実在する室外機の仕様を表します。
    ''' </remarks>
    Public Class OutdoorCapacity
        Implements ICloneable, IComparable, IComparable(Of OutdoorCapacity), IEquatable(Of OutdoorCapacity)
        ''' <summary>
        ''' NOを取得、または設定します。（属性）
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
        ''' Defaults to 0. No is the only key CompareTo uses, so it alone decides where a capacity
        ''' sorts within a list.
        ''' </summary>
        Private _no As Integer = 0

        ''' <summary>
        ''' ユニットタイプを取得、または設定します。（属性）
        ''' </summary>
        <XmlAttribute()> _
        Public Property UnitType() As UnitTypes
            Get
                Return _unitType
            End Get
            Set(ByVal value As UnitTypes)
                _unitType = value
            End Set
        End Property
        ''' <summary>
        ''' Starts as UnitTypes.None, which falls into the Case Else branch of ManagementNo.
        ''' </summary>
        Private _unitType As UnitTypes = UnitTypes.None

        ''' <summary>
        ''' 名称を取得、または設定します。
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        Private _name As String = String.Empty

        ''' <summary>
        ''' DefaultValue("") lets XmlSerializer omit CapacityRank when it is the empty string. The
        ''' field is initialised to the same value, so an unset rank reads back as empty.
        ''' </summary>
        <DefaultValue("")> _
        Public Property CapacityRank() As String
            Get
                Return _CapacityRank
            End Get
            Set(ByVal value As String)
                _CapacityRank = value
            End Set
        End Property
        Private _CapacityRank As String = ""

        ''' <summary>
        ''' 馬力を取得、または設定します。
        ''' </summary>
        Public Property HorsePower() As Double
            Get
                Return _horsePower
            End Get
            Set(ByVal value As Double)
                _horsePower = value
            End Set
        End Property
        Private _horsePower As Double = 0.0

        ''' <summary>
        ''' 冷房能力を取得、または設定します。
        ''' </summary>
        Public Property CoolingCapacity() As Double
            Get
                Return _coolingCapacity
            End Get
            Set(ByVal value As Double)
                _coolingCapacity = value
            End Set
        End Property
        Private _coolingCapacity As Double = 0.0

        ''' <summary>
        ''' 暖房能力を取得、または設定します。
        ''' </summary>
        Public Property HeatingCapacity() As Double
            Get
                Return _heatingCapacity
            End Get
            Set(ByVal value As Double)
                _heatingCapacity = value
            End Set
        End Property
        Private _heatingCapacity As Double = 0.0

        ''' <summary>
        ''' 最大接続可能台数を取得、または設定します。
        ''' </summary>
        Public Property MaxConnection() As Integer
            Get
                Return _maxConnection
            End Get
            Set(ByVal value As Integer)
                _maxConnection = value
            End Set
        End Property
        Private _maxConnection As Integer = 0

        ''' <summary>
        ''' 組み合わせる室内機を取得します。
        ''' </summary>
        ''' <remarks>
        ''' 室内機のモデルを表す文字列を格納します。
        ''' </remarks>
        Public Property CombinedModel() As List(Of String)
            Get
                Return _combinedModel
            End Get
            Set(ByVal value As List(Of String))
                _combinedModel = value
            End Set
        End Property
        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so a new instance can be cloned, compared
        ''' and hashed without assigning it first. The setter can still replace it with another list
        ''' or with Nothing, and UnitCount has its own branch for Nothing.
        ''' </summary>
        Private _combinedModel As New List(Of String)

        ''' <summary>
        ''' クランクケースヒーター容量1（kW）を取得、又は設定します。
        ''' </summary>
        Public Property Heater1() As Double
            Get
                Return _heater1
            End Get
            Set(ByVal value As Double)
                _heater1 = value
            End Set
        End Property
        Private _heater1 As Double = 0.0

        ''' <summary>
        ''' クランクケースヒーター容量2（kW）を取得、又は設定します。
        ''' </summary>
        Public Property Heater2() As Double
            Get
                Return _heater2
            End Get
            Set(ByVal value As Double)
                _heater2 = value
            End Set
        End Property
        Private _heater2 As Double = 0.0

        ''' <summary>
        ''' クランクケースヒーター容量3（kW）を取得、又は設定します。
        ''' </summary>
        Public Property Heater3() As Double
            Get
                Return _heater3
            End Get
            Set(ByVal value As Double)
                _heater3 = value
            End Set
        End Property
        Private _heater3 As Double = 0.0

        ''' <summary>
        ''' XmlSerializer omits the value 1, which matches the field default, so a document without
        ''' this element deserializes to heater number 1.
        ''' </summary>
        <DefaultValue(1)> _
        Public Property CrankcaseHeaterNo() As Integer
            Get
                Return _crankcaseHeaterNo
            End Get
            Set(ByVal value As Integer)
                ' Accepts only 0 through 3; values such as 4 or -1 throw ArgumentException. Clone
                ' and XML deserialization both assign through this setter, so the same range
                ' applies to copies and loaded data.
                If value < 0 OrElse value > 3 Then Throw New ArgumentException
                _crankcaseHeaterNo = value
            End Set
        End Property
        Private _crankcaseHeaterNo As Integer = 1

        ''' <summary>
        ''' Sums all three heater capacities and scales the total by UnitCount. For example, Heater1
        ''' 0.04, Heater2 0.04, Heater3 0 and two combined models give (0.04 + 0.04 + 0) * 2 = 0.16.
        ''' Being read-only, it is recomputed on each read and not stored in XML.
        ''' </summary>
        Public ReadOnly Property CrankcaseHeaterCapacity() As Double
            Get
                Return (Heater1 + Heater2 + Heater3) * UnitCount
            End Get
        End Property

        Public ReadOnly Property UnitCount() As Integer
            Get
                ' A Nothing list counts as one unit. An empty list yields 0, which makes
                ' CrankcaseHeaterCapacity 0 as well.
                If CombinedModel Is Nothing Then
                    Return 1
                Else
                    Return CombinedModel.Count
                End If
            End Get
        End Property

        ''' <summary>
        ''' 冷媒補正を取得、または設定します。
        ''' </summary>
        Public Property RefrigerantCompensation() As Double
            Get
                Return _refrigerantCompensation
            End Get
            Set(ByVal value As Double)
                _refrigerantCompensation = value
            End Set
        End Property
        Private _refrigerantCompensation As Double = 0

        ''' <summary>
        ''' 冷媒補正係数を取得、または設定します。
        ''' </summary>
        Public Property RefrigerantCoefficient() As Double
            Get
                Return _refrigerantCoefficient
            End Get
            Set(ByVal value As Double)
                _refrigerantCoefficient = value
            End Set
        End Property
        Private _refrigerantCoefficient As Double = 0

        ''' <summary>
        ''' 冷房能力算定式を取得、または設定します。
        ''' </summary>
        <DefaultValue(0)> _
        Public Property EquationType() As EquationTypes
            Get
                Return _equationType
            End Get
            Set(ByVal value As EquationTypes)
                _equationType = value
            End Set
        End Property
        Private _equationType As EquationTypes = EquationTypes.None

        ''' <summary>
        ''' 暖房能力算定式を取得、または設定します。
        ''' </summary>
        <DefaultValue(0)> _
        Public Property HeatingEquationType() As EquationTypes
            Get
                Return _heatingEquationType
            End Get
            Set(ByVal value As EquationTypes)
                _heatingEquationType = value
            End Set
        End Property
        Private _heatingEquationType As EquationTypes = EquationTypes.None

        ''' <summary>
        ''' Derives a fixed code from UnitType on every read. It is read-only, so it is neither
        ''' stored nor deserialized.
        ''' </summary>
        Public ReadOnly Property ManagementNo() As Integer
            Get
                ' Starts at &HFFFF, the same value the Case Else branch returns, so every unlisted
                ' type, including UnitTypes.None, yields &HFFFF.
                Dim r As Integer = &HFFFF
                Select Case UnitType
                    ' The five listed unit types share the code &HF02.
                    Case Midarel.UnitTypes.MiniSMMS, _
                        Midarel.UnitTypes.SMMS, _
                        Midarel.UnitTypes.SHRM, _
                        Midarel.UnitTypes.SMMSI, _
                        Midarel.UnitTypes.SHRMI
                        r = &HF02
                    ' Only DI_SDI maps to &HF05.
                    Case Midarel.UnitTypes.DI_SDI
                        r = &HF05
                    Case Else
                        r = &HFFFF
                End Select
                Return r
            End Get
        End Property
        <DefaultValue("")> _
        Public Property Image() As String
            Get
                Return _image
            End Get
            Set(ByVal value As String)
                _image = value
            End Set
        End Property
        Private _image As String = String.Empty

        <DefaultValue("")> _
        Public Property Metafile() As String
            Get
                Return _metafile
            End Get
            Set(ByVal value As String)
                _metafile = value
            End Set
        End Property
        Private _metafile As String = String.Empty

        <DefaultValue(0)> _
        Public Property SetLevel() As Integer
            Get
                Return _setLevel
            End Get
            Set(ByVal value As Integer)
                _setLevel = value
            End Set
        End Property
        Private _setLevel As Integer = 0

        <DefaultValue("")> _
        Public Property Manufacturer() As String
            Get
                Return _manufacturer
            End Get
            Set(ByVal value As String)
                _manufacturer = value
            End Set
        End Property
        Private _manufacturer As String = String.Empty

        <DefaultValue(0.0)> _
        Public Property MinimumCircuit() As Double
            Get
                Return _minimumCircuit
            End Get
            Set(ByVal value As Double)
                _minimumCircuit = value
            End Set
        End Property
        Private _minimumCircuit As Double = 0.0

        <DefaultValue(0.0)> _
        Public Property CoolingRunningCurrent() As Double
            Get
                Return _coolingRunningCurrent
            End Get
            Set(ByVal value As Double)
                _coolingRunningCurrent = value
            End Set
        End Property
        Private _coolingRunningCurrent As Double = 0.0

        <DefaultValue(0.0)> _
        Public Property HeatingRunningCurrent() As Double
            Get
                Return _heatingRunningCurrent
            End Get
            Set(ByVal value As Double)
                _heatingRunningCurrent = value
            End Set
        End Property
        Private _heatingRunningCurrent As Double = 0.0

        ''' <summary>
        ''' Auto-implemented. Like the other DefaultValue(0.0) properties, it is left out of the XML
        ''' when it is zero.
        ''' </summary>
        <DefaultValue(0.0)> _
        Public Property OvercurrentProtection As Double = 0

        ''' <summary>
        ''' The two-argument DefaultValue form names the enum type and member, so XmlSerializer
        ''' skips PhaseSystem.None, which is also the initial value.
        ''' </summary>
        <DefaultValue(GetType(PhaseSystem), "None")> _
        Public Property PhaseSystem As PhaseSystem = PhaseSystem.None

        Public ReadOnly Property IsCoolingOnly As Boolean
            Get
                ' True only when cooling capacity is non-zero and heating capacity is exactly
                ' zero. Cooling 28.0 with heating 0.0 gives True, cooling 28.0 with heating 31.5
                ' gives False, and both zero gives False. It reads the backing fields directly.
                Return (_coolingCapacity <> 0.0) And (_heatingCapacity = 0.0)
            End Get
        End Property

        ''' <summary>
        ''' Returns Name so list controls and debug views show the model name; an empty Name shows
        ''' as an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Typed wrapper over the private ICloneable implementation, so callers get an
        ''' OutdoorCapacity without a cast.
        ''' </summary>
        Public Function Clone() As OutdoorCapacity
            Return CType(CloneableClone(), OutdoorCapacity)
        End Function

        ''' <summary>
        ''' Builds a new instance and copies each property through its setter. The CombinedModel
        ''' strings go one by one into the new instance's own list, so later changes to either list
        ''' leave the other untouched.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New OutdoorCapacity
            With r
                .No = No
                .UnitType = UnitType
                .Name = Name
                .CapacityRank = CapacityRank
                .HorsePower = HorsePower
                .CoolingCapacity = CoolingCapacity
                .HeatingCapacity = HeatingCapacity
                .MaxConnection = MaxConnection
                ' Enumerates the source list, so CombinedModel must be non-Nothing here. Order is
                ' preserved, which matters because Equals compares the lists in sequence.
                For Each m As String In CombinedModel
                    .CombinedModel.Add(m)
                Next
                .Heater1 = Heater1
                .Heater2 = Heater2
                .Heater3 = Heater3
                .CrankcaseHeaterNo = CrankcaseHeaterNo
                .RefrigerantCompensation = RefrigerantCompensation
                .RefrigerantCoefficient = RefrigerantCoefficient
                .EquationType = EquationType
                .HeatingEquationType = HeatingEquationType
                .Image = Image
                .Metafile = Metafile
                .SetLevel = SetLevel
                .Manufacturer = Manufacturer
                .MinimumCircuit = MinimumCircuit
                .CoolingRunningCurrent = CoolingRunningCurrent
                .HeatingRunningCurrent = HeatingRunningCurrent
                .OvercurrentProtection = OvercurrentProtection
                .PhaseSystem = Me.PhaseSystem
            End With

            Return r
        End Function

        ''' <summary>
        ''' Non-generic ordering for APIs that take IComparable. Any argument that is not an
        ''' OutdoorCapacity, Nothing included, throws ArgumentException before the typed overload
        ''' runs.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not TypeOf obj Is OutdoorCapacity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, OutdoorCapacity))
        End Function

        Public Function CompareTo(ByVal other As OutdoorCapacity) As Integer Implements System.IComparable(Of OutdoorCapacity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders ascending by No alone: No 3 sorts before No 5 regardless of name or ratings,
            ' and equal numbers compare as 0. A Nothing argument throws ArgumentNullException.
            Return Me.No.CompareTo(other.No)
        End Function

        ''' <summary>
        ''' Returns False for Nothing or any other type. Otherwise it defers to the typed overload,
        ''' so both entry points apply the same field comparison.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OutdoorCapacity Then
                Return Me.Equals(CType(obj, OutdoorCapacity))
            Else
                Return False
            End If
        End Function

        Public Overloads Function Equals(ByVal other As OutdoorCapacity) As Boolean Implements System.IEquatable(Of OutdoorCapacity).Equals
            If other Is Nothing Then Return False
            ' Non-short-circuit And runs every field comparison even after one fails.
            ' CombinedModel is compared with SequenceEqual, which needs the same strings in the
            ' same order, so {"A","B"} differs from {"B","A"}.
            Dim b As Boolean = Me.No.Equals(other.No) And _
            Me.UnitType.Equals(other.UnitType) And _
            Me.Name.Equals(other.Name) And _
            Me.CapacityRank.Equals(other.CapacityRank) And _
            Me.HorsePower.Equals(other.HorsePower) And _
            Me.CoolingCapacity.Equals(other.CoolingCapacity) And _
            Me.HeatingCapacity.Equals(other.HeatingCapacity) And _
            Me.MaxConnection.Equals(other.MaxConnection) And _
            Me.CombinedModel.SequenceEqual(other.CombinedModel) And _
            Me.Heater1.Equals(other.Heater1) And _
            Me.Heater2.Equals(other.Heater2) And _
            Me.Heater3.Equals(other.Heater3) And _
            Me.RefrigerantCompensation.Equals(other.RefrigerantCompensation) And _
            Me.EquationType.Equals(other.EquationType) And _
            Me.HeatingEquationType.Equals(other.HeatingEquationType) And _
            Me.Image.Equals(other.Image) And _
            Me.Metafile.Equals(other.Metafile) And _
            Me.SetLevel.Equals(other.SetLevel) And _
            Me.Manufacturer.Equals(other.Manufacturer) And _
            Me.MinimumCircuit.Equals(other.MinimumCircuit) And _
            Me.CoolingRunningCurrent.Equals(other.CoolingRunningCurrent) And _
            Me.HeatingRunningCurrent.Equals(other.HeatingRunningCurrent) And _
            Me.OvercurrentProtection.Equals(other.OvercurrentProtection) And _
            Me.PhaseSystem.Equals(other.PhaseSystem)
            Return b
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hash codes of the fields Equals compares, so equal instances get equal hash
            ' codes. CombinedModel contributes only its Count, which lists equal under
            ' SequenceEqual always share. Changing any of these properties changes the hash, so an
            ' instance must not be modified while it is a dictionary key or set member.
            Return Me.No.GetHashCode Xor _
            Me.UnitType.GetHashCode Xor _
            Me.Name.GetHashCode Xor _
            Me.CapacityRank.GetHashCode Xor _
            Me.HorsePower.GetHashCode Xor _
            Me.CoolingCapacity.GetHashCode Xor _
            Me.HeatingCapacity.GetHashCode Xor _
            Me.MaxConnection.GetHashCode Xor _
            Me.CombinedModel.Count.GetHashCode Xor _
            Me.Heater1.GetHashCode Xor _
            Me.Heater2.GetHashCode Xor _
            Me.Heater3.GetHashCode Xor _
            Me.RefrigerantCompensation.GetHashCode Xor _
            Me.EquationType.GetHashCode Xor _
            Me.HeatingEquationType.GetHashCode Xor _
            Me.Image.GetHashCode Xor _
            Me.Metafile.GetHashCode Xor _
            Me.SetLevel.GetHashCode Xor _
            Me.Manufacturer.GetHashCode Xor _
            Me.MinimumCircuit.GetHashCode Xor _
            Me.CoolingRunningCurrent.GetHashCode Xor _
            Me.HeatingRunningCurrent.GetHashCode Xor _
            Me.OvercurrentProtection.GetHashCode Xor _
            Me.PhaseSystem.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As OutdoorCapacity, ByVal y As OutdoorCapacity) As Boolean
            ' ReferenceEquals checks for Nothing without re-entering this operator. Two Nothing
            ' operands are equal, Nothing and an instance are not, and otherwise Equals decides.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        ''' <summary>
        ''' Defined as the negation of =, so the two operators always agree.
        ''' </summary>
        Public Shared Operator <>(ByVal x As OutdoorCapacity, ByVal y As OutdoorCapacity) As Boolean
            Return Not (x = y)
        End Operator

    End Class

    ''' <summary>
    ''' Typed collection of capacities. Clone yields a new collection holding a clone of each
    ''' element, so no OutdoorCapacity is shared between the original and the copy.
    ''' </summary>
    Public Class OutdoorCapacityCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of OutdoorCapacity)
        Implements ICloneable

        Public Function Clone() As OutdoorCapacityCollection
            Return CType(CloneableClone(), OutdoorCapacityCollection)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New OutdoorCapacityCollection
            ' Element order is kept, which OutdoorModel.Equals relies on when it compares capacity
            ' collections in sequence.
            For Each m As OutdoorCapacity In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function
    End Class

    ''' <summary>
    ''' 室外機のモデルを表します。
    ''' </summary>
    ''' <remarks>
    ''' 室外機のモデルを表す構造体です。
    ''' </remarks>
    Public Class OutdoorModel
        Implements ICloneable, IComparable, IComparable(Of OutdoorModel), IEquatable(Of OutdoorModel)
        ''' <summary>
        ''' NOを取得、または設定します。（属性）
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
        ''' No initializer, so it starts at 0. CompareTo sorts models by this number alone.
        ''' </summary>
        Private _no As Integer

        ''' <summary>
        ''' 名称を取得、または設定します。
        ''' </summary>
        <DefaultValue("")> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        ''' <summary>
        ''' Name, Image and Metafile start as empty strings that match their DefaultValue(""), so
        ''' unset values are left out of the XML.
        ''' </summary>
        Private _name As String = String.Empty

        ''' <summary>
        ''' イメージファイル名を取得、または設定します。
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
        Private _image As String = String.Empty

        ''' <summary>
        ''' メタファイル名を取得、または設定します。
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
        Private _metafile As String = String.Empty

        ''' <summary>
        ''' 容量リストを取得します。
        ''' </summary>
        <XmlArrayItem(GetType(OutdoorCapacity))> _
        Public ReadOnly Property Capacity() As OutdoorCapacityCollection
            Get
                Return _capacity
            End Get
        End Property
        ''' <summary>
        ''' Created once and exposed read-only, so callers add and remove capacities in place
        ''' instead of replacing the collection. XmlArrayItem maps each element to OutdoorCapacity.
        ''' </summary>
        Private _capacity As New OutdoorCapacityCollection

        Public Function Clone() As OutdoorModel
            Return CType(CloneableClone(), OutdoorModel)
        End Function

        ''' <summary>
        ''' Copies the scalar properties, then fills the new model's own Capacity with deep clones
        ''' of each capacity. Editing a capacity in the copy therefore leaves the original
        ''' untouched.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New OutdoorModel
            With r
                .No = Me.No
                .Name = Me.Name
                .Image = Me.Image
                .Metafile = Me.Metafile
                ' Capacity.Clone produces the element clones, and AddRange appends them to the new
                ' model's empty collection in the same order.
                .Capacity.AddRange(Me.Capacity.Clone)
            End With

            Return r
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not TypeOf obj Is OutdoorModel Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, OutdoorModel))
        End Function

        ''' <summary>
        ''' Orders models by No only; equal numbers compare as 0 even when names or capacities
        ''' differ.
        ''' </summary>
        Public Function CompareTo(ByVal other As OutdoorModel) As Integer Implements System.IComparable(Of OutdoorModel).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            Dim r As Integer = Me.No.CompareTo(other.No)
            Return r
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Arguments that are not an OutdoorModel, Nothing included, give False.
            If TypeOf obj Is OutdoorModel Then Return Me.Equals(CType(obj, OutdoorModel)) Else Return False
        End Function

        Public Overloads Function Equals(ByVal other As OutdoorModel) As Boolean Implements System.IEquatable(Of OutdoorModel).Equals
            If other Is Nothing Then Return False
            ' Capacity is compared with SequenceEqual, which applies OutdoorCapacity's IEquatable
            ' equality to each pair in order. Two models are equal only when their capacity lists
            ' match element by element.
            Dim b As Boolean = Me.No.Equals(other.No) And _
            Me.Name.Equals(other.Name) And _
            Me.Image.Equals(other.Image) And _
            Me.Metafile.Equals(other.Metafile) And _
            Me.Capacity.SequenceEqual(other.Capacity)
            Return b
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Capacity contributes only its Count, which keeps the hash consistent with the
            ' sequence comparison in Equals.
            Return Me.No.GetHashCode Xor _
            Me.Name.GetHashCode Xor _
            Me.Image.GetHashCode Xor _
            Me.Metafile.GetHashCode Xor _
            Me.Capacity.Count.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As OutdoorModel, ByVal y As OutdoorModel) As Boolean
            ' A Nothing left operand is equal only to a Nothing right operand; otherwise the full
            ' comparison in Equals decides.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        ''' <summary>
        ''' Negates =, so the two operators stay consistent.
        ''' </summary>
        Public Shared Operator <>(ByVal x As OutdoorModel, ByVal y As OutdoorModel) As Boolean
            Return Not (x = y)
        End Operator
    End Class

    ''' <summary>
    ''' OutdoorModelコレクションを表します。
    ''' </summary>
    Public Class OutdoorModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of OutdoorModel)
        Implements ICloneable

        Public Function Clone() As OutdoorModelCollection
            Return CType(CloneableClone(), OutdoorModelCollection)
        End Function

        ''' <summary>
        ''' Clones each OutdoorModel, which in turn clones its capacities and their string lists, so
        ''' the whole tree is copied.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New OutdoorModelCollection
            For Each m As OutdoorModel In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function
    End Class

End Namespace
