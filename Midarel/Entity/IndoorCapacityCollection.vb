' Holds the catalogue data for one indoor unit capacity entry, and a collection of such entries.
' The data covers electrical ratings, cooling and heating capacities, temperature limits,
' combinable models and operation modes. IndoorCapacity stores plain properties for XML
' serialization and derives two values from them: a single digit read from the end of Name, and a
' fixed number chosen by the UnitType flags. Ordering uses only No, while Equals and GetHashCode
' cover every stored property. As a result, two entries can sort as equal yet not be Equal. The
' collection's Clone calls Clone on each entry, so the copy shares no entry and no inner list with
' the source.
Imports System.ComponentModel

Namespace Entity

    ''' <summary>
    ''' Implements both the non-generic and the generic compare interfaces, so sorting works through
    ''' either one; both routes end in the typed CompareTo. Equality is also offered three ways
    ''' (object Equals, typed Equals and the = operator), and all three reach the same
    ''' field-by-field comparison.
    ''' </summary>
    Public Class IndoorCapacity
        Implements ICloneable, IComparable, IComparable(Of IndoorCapacity), IEquatable(Of IndoorCapacity)

        ''' <summary>
        ''' 機種No
        ''' </summary>
        ''' <remarks></remarks>
        Private _no As Integer = 0
        ''' <summary>
        ''' Serialized as an XML attribute rather than a child element; it is the only value
        ''' CompareTo looks at.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()>
        Public Property No() As Integer
            Get
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property


        ''' <summary>
        ''' 開発No
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property DevelopmentNo As Integer
            Get
                ' 名称の末尾より検索し、数値の初見を開発Noとする
                For i As Integer = Me.Name.Length - 1 To 0 Step -1
                    ' Scans Name from its last character back to its first and returns the first
                    ' character that NumberUtils.IsNumeric accepts. Only that one character is
                    ' parsed, so for a Name of "ABC-12" the scan meets '2' first and yields 2, not
                    ' 12.
                    Dim numeric As String = Me.Name(i)
                    If PSC.Framework.Util.NumberUtils.IsNumeric(numeric) Then
                        Return Integer.Parse(numeric)
                    End If
                Next
                ' Reached when Name is empty or none of its characters passes the check, so
                ' callers must treat -1 as not found.
                Return -1 ' 見つけられない場合
            End Get
        End Property

        ''' <summary> 機種タイプ </summary>
        ''' <remarks></remarks>
        Private _unitType As UnitTypes = UnitTypes.None
        ''' <summary>
        ''' ManagementNo tests this value with a bitwise And, so a value carrying the DI_SDI bits
        ''' together with other flags still counts as DI_SDI.
        ''' </summary>
        <Xml.Serialization.XmlAttribute()>
        Public Property UnitType() As UnitTypes
            Get
                Return Me._unitType
            End Get
            Set(ByVal value As UnitTypes)
                Me._unitType = value
            End Set
        End Property

        ''' <summary> 機種名称 </summary>
        ''' <remarks></remarks>
        Private _name As String = String.Empty
        ''' <summary>
        ''' Has no XmlAttribute, so Name is written as a child element. ToString, DevelopmentNo,
        ''' Equals and GetHashCode all read it.
        ''' </summary>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        ''' <summary> 組み合わせ可能な室外機No </summary>
        ''' <remarks></remarks>
        Private _outdoorNo As Integer = 0
        ''' <summary>
        ''' DefaultValue(0) lets XmlSerializer omit the member when it is 0, and a missing member
        ''' leaves the field at its initial 0, so the round trip gives back the same value.
        ''' </summary>
        <DefaultValue(0)>
        Public Property OutdoorNo() As Integer
            Get
                Return Me._outdoorNo
            End Get
            Set(ByVal value As Integer)
                Me._outdoorNo = value
            End Set
        End Property


        ''' <summary> 組み合わせ可能なユニットモデル </summary>
        ''' <remarks></remarks>
        Private _combinedModel As New List(Of String)
        ''' <summary>
        ''' The property has no setter, so the list object is never replaced. Deserialization and
        ''' Clone add into the existing list, and Equals compares its strings in order, so ["A","B"]
        ''' and ["B","A"] make two entries unequal.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem(GetType(String))>
        Public ReadOnly Property CombinedModel() As List(Of String)
            Get
                Return _combinedModel
            End Get
        End Property

        ''' <summary> 容量ランク </summary>
        ''' <remarks></remarks>
        Private _capacityRank As String = String.Empty
        ''' <summary>
        ''' Held as text, not a number; Equals compares it with String.Equals, which is ordinal, so
        ''' case and spacing differences make entries unequal.
        ''' </summary>
        Public Property CapacityRank() As String
            Get
                Return Me._capacityRank
            End Get
            Set(ByVal value As String)
                Me._capacityRank = value
            End Set
        End Property

        ''' <summary> 馬力 </summary>
        ''' <remarks></remarks>
        Private _horsePower As Double
        Public Property HorsePower() As Double
            Get
                Return Me._horsePower
            End Get
            Set(ByVal value As Double)
                Me._horsePower = value
            End Set
        End Property

        ''' <summary> 電力消費量 </summary>
        ''' <remarks></remarks>
        Private _powerConsumption As Double
        Public Property PowerConsumption() As Double
            Get
                Return Me._powerConsumption
            End Get
            Set(ByVal value As Double)
                Me._powerConsumption = value
            End Set
        End Property


        ''' <summary> ファンモーター容量 </summary>
        ''' <remarks></remarks>
        Private _fanMotorCapacity As Double
        Public Property FanMotorCapacity() As Double
            Get
                Return Me._fanMotorCapacity
            End Get
            Set(ByVal value As Double)
                Me._fanMotorCapacity = value
            End Set
        End Property

        ''' <summary> ヒーター容量 </summary>
        ''' <remarks></remarks>
        Private _heaterCapacity As Double
        Public Property HeaterCapacity() As Double
            Get
                Return Me._heaterCapacity
            End Get
            Set(ByVal value As Double)
                Me._heaterCapacity = value
            End Set
        End Property

        ''' <summary> ヒーター電力消費量 </summary>
        ''' <remarks></remarks>
        Private _heaterPowerConsumption As Double
        Public Property HeaterPowerConsumption As Double
            Get
                Return Me._heaterPowerConsumption
            End Get
            Set(ByVal value As Double)
                Me._heaterPowerConsumption = value
            End Set
        End Property

        ''' <summary> 冷房能力(定格時) </summary>
        ''' <remarks></remarks>
        Private _coolingCapacity As Double
        Public Property CoolingCapacity() As Double
            Get
                Return Me._coolingCapacity
            End Get
            Set(ByVal value As Double)
                Me._coolingCapacity = value
            End Set
        End Property

        ''' <summary> 顕冷房能力(定格時) </summary>
        ''' <remarks></remarks>
        Private _sensibleCapacity As Double
        Public Property SensibleCapacity() As Double
            Get
                Return Me._sensibleCapacity
            End Get
            Set(ByVal value As Double)
                Me._sensibleCapacity = value
            End Set
        End Property

        ''' <summary> 暖房能力(定格時) </summary>
        ''' <remarks></remarks>
        Private _heatingCapacity As Double
        Public Property HeatingCapacity() As Double
            Get
                Return Me._heatingCapacity
            End Get
            Set(ByVal value As Double)
                Me._heatingCapacity = value
            End Set
        End Property

        ''' <summary> 風量 </summary>
        ''' <remarks></remarks>
        Private _airFlowVolume As Integer
        ''' <summary>
        ''' An Integer, unlike the Double ratings around it, so fractional air flow values cannot be
        ''' stored.
        ''' </summary>
        Public Property AirFlowVolume() As Integer
            Get
                Return Me._airFlowVolume
            End Get
            Set(ByVal value As Integer)
                Me._airFlowVolume = value
            End Set
        End Property

        ''' <summary> 管理No </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>機種タイプにより決定する</remarks>
        Public ReadOnly Property ManagementNo As Integer
            Get
                Dim result As Integer = 65535
                ' The test needs every bit of DI_SDI to be present in UnitType: a value holding
                ' DI_SDI plus other flags gives 3976, and a value lacking any DI_SDI bit gives
                ' 3841. The initial 65535 is replaced on both branches, so only these two values
                ' come back.
                If (Me.UnitType And UnitTypes.DI_SDI) = UnitTypes.DI_SDI Then
                    result = 3976
                Else
                    result = 3841
                End If
                Return result
            End Get
        End Property

        ''' <summary> 画像情報 </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Image() As String
            Get
                ' The backing field is declared below the property and starts as String.Empty,
                ' which matches DefaultValue(""), so an image that was never set is left out of
                ' the XML.
                Return Me._image
            End Get
            Set(ByVal value As String)
                Me._image = value
            End Set
        End Property
        ''' <summary> 画像情報 </summary>
        ''' <remarks></remarks>
        Private _image As String = String.Empty

        ''' <summary> メタビジョン情報 </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Metafile() As String
            Get
                Return Me._metafile
            End Get
            Set(ByVal value As String)
                Me._metafile = value
            End Set
        End Property
        ''' <summary> メタビジョン情報 </summary>
        ''' <remarks></remarks>
        Private _metafile As String = String.Empty

        ''' <summary> 運転モード </summary>
        ''' <remarks></remarks>
        Private _operationMode As New List(Of String)
        ''' <summary>
        ''' Filled in place like CombinedModel. GetHashCode uses only its Count, while Equals
        ''' compares its items in order.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem(GetType(String))>
        Public ReadOnly Property OperationMode() As List(Of String)
            Get
                Return _operationMode
            End Get
        End Property

        ''' <summary> 許容内温度上限 </summary>
        ''' <remarks></remarks>
        Private _maxTemperature As Double
        ''' <summary>
        ''' Nothing ties MaxTemperature to MinTemperature, so either can be set alone; 0.0 is both
        ''' the initial value and the XML default.
        ''' </summary>
        <DefaultValue(0.0)>
        Public Property MaxTemperature As Double
            Get
                Return Me._maxTemperature
            End Get
            Set(ByVal value As Double)
                Me._maxTemperature = value
            End Set
        End Property

        ''' <summary> 許容内温度下限 </summary>
        ''' <remarks></remarks>
        Private _minTemperature As Double
        <DefaultValue(0.0)>
        Public Property MinTemperature As Double
            Get
                Return Me._minTemperature
            End Get
            Set(ByVal value As Double)
                Me._minTemperature = value
            End Set
        End Property

        ''' <summary> くみ合わせアイテムタイプ </summary>
        ''' <remarks></remarks>
        Private _customType As CustomTypes = CustomTypes.None
        ''' <summary>
        ''' Starts at CustomTypes.None, the same value named by DefaultValue, so an unset type is
        ''' not written to XML. CustomCombination below follows the same pattern.
        ''' </summary>
        <DefaultValue(CustomTypes.None)>
        Public Property CustomType As CustomTypes
            Get
                Return _customType
            End Get
            Set(ByVal value As CustomTypes)
                _customType = value
            End Set
        End Property

        ''' <summary> 組合せアイテム </summary>
        ''' <remarks></remarks>
        Private _customCombination As CustomCombinations = CustomCombinations.None
        <DefaultValue(CustomCombinations.None)>
        Public Property CustomCombination As CustomCombinations
            Get
                Return _customCombination
            End Get
            Set(ByVal value As CustomCombinations)
                _customCombination = value
            End Set
        End Property

        ''' <summary> 推奨ブレーカー容量 </summary>
        ''' <remarks></remarks>
        Private _minimumCircuit As Double = 0
        <DefaultValue(0.0)>
        Public Property MinimumCircuit As Double
            Get
                Return Me._minimumCircuit
            End Get
            Set(ByVal value As Double)
                Me._minimumCircuit = value
            End Set
        End Property


        ''' <summary> 運転電流 </summary>
        ''' <remarks></remarks>
        Private _runningCurrent As Double = 0
        <DefaultValue(0.0)>
        Public Property RunningCurrent As Double
            Get
                Return Me._runningCurrent
            End Get
            Set(ByVal value As Double)
                Me._runningCurrent = value
            End Set
        End Property

        ''' <summary> 過負荷保護装置 </summary>
        ''' <remarks></remarks>
        <DefaultValue(0.0)>
        Public Property OvercurrentProtection As Double = 0

        ''' <summary> 冷媒補正 </summary>
        ''' <remarks></remarks>
        <DefaultValue(0.0)>
        Public Property RefrigerantCompensation As Double

        ''' <summary> PMV接続可否 </summary>
        ''' <remarks></remarks>
        Public Property IsConnectableToPmv As Boolean?

        ''' <summary>
        ''' Returns Name alone, so two entries with different No or UnitType but the same Name show
        ''' the same text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

#Region "ICloneable メンバー"

        ''' <summary>
        ''' Typed wrapper over the ICloneable implementation, so callers get an IndoorCapacity
        ''' without casting.
        ''' </summary>
        Public Function Clone() As Midarel.Entity.IndoorCapacity
            Return CType(CloneableClone(), IndoorCapacity)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Copies every stored property onto a new instance. The two lists are read-only, and
            ' the new instance already owns empty ones, so they are refilled item by item. Adding
            ' to one object's list therefore never changes the other's, while the strings
            ' themselves are shared references, which is fine because .NET strings are immutable.
            Dim clone As New IndoorCapacity

            With clone
                .No = Me.No
                .UnitType = Me.UnitType
                .Name = Me.Name
                .OutdoorNo = Me.OutdoorNo
                For Each temp As String In Me.CombinedModel
                    .CombinedModel.Add(temp)
                Next
                .CapacityRank = Me.CapacityRank
                .HorsePower = Me.HorsePower
                .PowerConsumption = Me.PowerConsumption
                .FanMotorCapacity = Me.FanMotorCapacity
                .HeaterCapacity = Me.HeaterCapacity
                .HeaterPowerConsumption = Me.HeaterPowerConsumption
                .CoolingCapacity = Me.CoolingCapacity
                .SensibleCapacity = Me.SensibleCapacity
                .HeatingCapacity = Me.HeatingCapacity
                .AirFlowVolume = Me.AirFlowVolume
                .Image = Me.Image
                .Metafile = Me.Metafile
                For Each temp As String In Me.OperationMode
                    .OperationMode.Add(temp)
                Next
                .MaxTemperature = Me.MaxTemperature
                .MinTemperature = Me.MinTemperature
                .CustomType = Me.CustomType
                .CustomCombination = Me.CustomCombination
                .MinimumCircuit = Me.MinimumCircuit
                .RunningCurrent = Me.RunningCurrent
                .OvercurrentProtection = Me.OvercurrentProtection
                .RefrigerantCompensation = Me.RefrigerantCompensation
                ' A nullable Boolean copied as a value, so Nothing stays Nothing in the clone.
                .IsConnectableToPmv = Me.IsConnectableToPmv
            End With

            Return clone
        End Function

#End Region

#Region "IComparable(Of IndoorCapacity) メンバー"

        ''' <summary>
        ''' Non-generic entry point: any argument that is not an IndoorCapacity, including Nothing,
        ''' raises ArgumentException before the typed CompareTo runs.
        ''' </summary>
        Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not (TypeOf obj Is IndoorCapacity) Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(DirectCast(obj, IndoorCapacity))
        End Function
        ''' <summary>
        ''' Orders by No only: No 3 against No 7 gives a negative result, and two entries with the
        ''' same No give 0 even when Equals is False. Passing Nothing throws ArgumentNullException
        ''' instead of sorting it first.
        ''' </summary>
        Public Function CompareTo(ByVal other As IndoorCapacity) As Integer Implements System.IComparable(Of Midarel.Entity.IndoorCapacity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' 機種Noのみで比較する
            Return Me.No.CompareTo(other.No)
        End Function

#End Region

#Region "IEquatable(Of IndoorCapacity) メンバー"

        ''' <summary>
        ''' Any object of another type, and Nothing, is unequal; otherwise the typed overload
        ''' decides.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf (obj) Is IndoorCapacity Then
                Return False
            End If

            Return Equals(DirectCast(obj, IndoorCapacity))
        End Function
        Public Overloads Function Equals(ByVal other As IndoorCapacity) As Boolean Implements System.IEquatable(Of Midarel.Entity.IndoorCapacity).Equals
            If (other Is Nothing) Then
                Return False
            End If

            ' The non-short-circuit And evaluates every comparison even after a mismatch. The
            ' lists must hold the same strings in the same order. Double.Equals treats two NaN
            ' values as equal, and the nullable IsConnectableToPmv matches when both sides are
            ' Nothing.
            Return (Me.No.Equals(other.No) And Me.UnitType.Equals(other.UnitType) And _
                    Me.Name.Equals(other.Name) And Me.OutdoorNo.Equals(other.OutdoorNo) And _
                    Me.CombinedModel.SequenceEqual(other.CombinedModel) And _
                    Me.CapacityRank.Equals(other.CapacityRank) And _
                    Me.HorsePower.Equals(other.HorsePower) And _
                    Me.PowerConsumption.Equals(other.PowerConsumption) And _
                    Me.FanMotorCapacity.Equals(other.FanMotorCapacity) And _
                    Me.HeaterCapacity.Equals(other.HeaterCapacity) And _
                    Me.HeaterPowerConsumption.Equals(other.HeaterPowerConsumption) And _
                    Me.CoolingCapacity.Equals(other.CoolingCapacity) And _
                    Me.SensibleCapacity.Equals(other.SensibleCapacity) And _
                    Me.HeatingCapacity.Equals(other.HeatingCapacity) And _
                    Me.AirFlowVolume.Equals(other.AirFlowVolume) And _
                    Me.Image.Equals(other.Image) And Me.Metafile.Equals(other.Metafile) And _
                    Me.OperationMode.SequenceEqual(other.OperationMode) And _
                    Me.MaxTemperature.Equals(other.MaxTemperature) And _
                    Me.MinTemperature.Equals(other.MinTemperature) And _
                    Me.CustomType.Equals(other.CustomType) And _
                    Me.CustomCombination.Equals(other.CustomCombination) And _
                    Me.MinimumCircuit.Equals(other.MinimumCircuit) And _
                    Me.RunningCurrent.Equals(other.RunningCurrent) And
                    Me.OvercurrentProtection.Equals(other.OvercurrentProtection) And
                    Me.RefrigerantCompensation.Equals(other.RefrigerantCompensation) And
                    Me.IsConnectableToPmv.Equals(other.IsConnectableToPmv))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hash of each compared property but uses only the Count of each list. Equal
            ' objects therefore always hash alike, since the same items imply the same count.
            ' Because the value changes whenever a property changes, an entry should not be
            ' modified while it is a key in a hashed collection.
            Return (Me.No.GetHashCode Xor Me.UnitType.GetHashCode Xor Me.Name.GetHashCode Xor Me.OutdoorNo.GetHashCode Xor _
                   Me.CombinedModel.Count.GetHashCode Xor Me.CapacityRank.GetHashCode Xor _
                   Me.HorsePower.GetHashCode Xor Me.PowerConsumption.GetHashCode Xor Me.FanMotorCapacity.GetHashCode Xor _
                    Me.HeaterCapacity.GetHashCode Xor Me.HeaterPowerConsumption.GetHashCode Xor _
                   Me.CoolingCapacity.GetHashCode Xor Me.SensibleCapacity.GetHashCode Xor Me.HeatingCapacity.GetHashCode Xor Me.AirFlowVolume.GetHashCode Xor _
                   Me.Image.GetHashCode Xor Me.Metafile.GetHashCode Xor Me.OperationMode.Count.GetHashCode Xor Me.MaxTemperature.GetHashCode Xor _
                   Me.MinTemperature.GetHashCode Xor Me.CustomType.GetHashCode Xor Me.CustomCombination.GetHashCode Xor Me.MinimumCircuit.GetHashCode Xor Me.RunningCurrent.GetHashCode Xor _
                   Me.OvercurrentProtection.GetHashCode Xor Me.RefrigerantCompensation.GetHashCode Xor Me.IsConnectableToPmv.GetHashCode)
        End Function

        ''' <summary>
        ''' Tests for Nothing with Is, so the operator does not call itself. Two Nothing operands
        ''' are equal, exactly one Nothing is unequal, and otherwise the typed Equals decides.
        ''' </summary>
        Public Shared Operator =(ByVal x As IndoorCapacity, ByVal y As IndoorCapacity) As Boolean
            If (x Is Nothing Or y Is Nothing) Then
                Return (x Is Nothing And y Is Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As IndoorCapacity, ByVal y As IndoorCapacity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

    ''' <summary> 室内機容量コレクション </summary>
    ''' <remarks></remarks>
    Public Class IndoorCapacityCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of IndoorCapacity)
        Implements ICloneable

#Region "ICloneable メンバ"

        Public Overloads Function Clone() As IndoorCapacityCollection
            Return CType(CloneableClone(), IndoorCapacityCollection)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Builds a new collection and adds a Clone of each entry in enumeration order. The
            ' copy keeps the order and shares no IndoorCapacity or inner list with the source, and
            ' an empty source yields an empty collection.
            Dim clone As New IndoorCapacityCollection

            Dim im As IndoorCapacity
            For Each im In Me
                clone.Add(im.Clone())
            Next

            Return clone
        End Function
#End Region


    End Class
End Namespace
