' Holds one equipment catalogue for a frequency and customer: outdoor and indoor models, parameter
' tables, joints, PMV values, FS models, controllers and system combinations. Lookups work in one
' of two ways. Key lookups build a probe object that carries only the key and binary-search the
' matching collection. Criteria lookups scan a collection in order and return the first record
' that fits. Nested lookups (capacities, remote controllers) first resolve the parent model
' through these key searches. Clone copies every collection, and CompareTo orders entities by
' frequency, then customer.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 设备实体
    ''' </summary>
    Public Class EquipmentEntity
        Implements ICloneable, IComparable, IComparable(Of EquipmentEntity), IEquatable(Of EquipmentEntity)

#Region " 字段 "
        ''' <summary>
        ''' The frequency type these settings apply to. The parameterized constructor sets it, and
        ''' it is the primary key in CompareTo.
        ''' </summary>
        Private _frequency As Integer
        ''' <summary>
        ''' Starts as the empty string, which matches the DefaultValue attribute on Customer, so
        ''' XmlSerializer omits the element for that value.
        ''' </summary>
        Private _customer As String = String.Empty
        ''' <summary>
        ''' Every collection field is created here and never reassigned. The read-only properties
        ''' hand out these same instances, so deserialization, Clone and callers fill them in place
        ''' rather than replacing them.
        ''' </summary>
        Private _outdoor As OutdoorModelCollection = New OutdoorModelCollection
        Private _indoor As IndoorModelCollection = New IndoorModelCollection
        Private _parameter As ParameterTableCollection = New ParameterTableCollection
        Private _joint As JointModelCollection = New JointModelCollection
        Private _pmv As PmvModelCollection = New PmvModelCollection
        Private _fs As FSModelCollection = New FSModelCollection
        Private _controller As ControllerModelCollection = New ControllerModelCollection
        Private _system As SystemModelCollection = New SystemModelCollection
#End Region

#Region " 属性 "
        ''' <summary>
        ''' 指定相关实体的设置所对应的频率类型(50Hz、60Hz)
        ''' </summary>
        Public Property Frequency() As Integer
            Get
                Return _frequency
            End Get
            Set(ByVal value As Integer)
                _frequency = value
            End Set
        End Property

        ''' <summary>
        ''' 客户（国内 or 海外）
        ''' </summary>
        <DefaultValue("")> _
        Public Property Customer() As String
            Get
                Return _customer
            End Get
            Set(ByVal value As String)
                _customer = value
            End Set
        End Property

        ''' <summary>
        ''' 室外机
        ''' </summary>
        <XmlArrayItemAttribute(GetType(OutdoorModel))> _
        Public ReadOnly Property Outdoor() As OutdoorModelCollection
            Get
                ' XmlArrayItemAttribute makes XmlSerializer read and write each entry as the named
                ' model type. With no setter, the serializer adds deserialized items to the
                ' instance returned here; the other collection properties work the same way.
                Return _outdoor
            End Get
        End Property

        ''' <summary>
        ''' 室内机
        ''' </summary>
        <XmlArrayItemAttribute(GetType(IndoorModel))> _
        Public ReadOnly Property Indoor() As IndoorModelCollection
            Get
                Return _indoor
            End Get
        End Property

        ''' <summary>
        ''' 参数表
        ''' </summary>
        <XmlArrayItemAttribute(GetType(ParameterTable))> _
        Public ReadOnly Property Parameter() As ParameterTableCollection
            Get
                Return _parameter
            End Get
        End Property

        ''' <summary>
        ''' 连接管
        ''' </summary>
        <XmlArrayItemAttribute(GetType(JointModel))> _
        Public ReadOnly Property Joint() As JointModelCollection
            Get
                Return _joint
            End Get
        End Property

        ''' <summary>
        ''' PMV值组
        ''' </summary>
        <XmlArrayItemAttribute(GetType(PmvModel))> _
        Public ReadOnly Property Pmv() As PmvModelCollection
            Get
                Return _pmv
            End Get
        End Property

        ''' <summary>
        ''' FS系列
        ''' </summary>
        <XmlArrayItemAttribute(GetType(FSModel))> _
        Public ReadOnly Property FS() As FSModelCollection
            Get
                Return _fs
            End Get
        End Property

        ''' <summary>
        ''' 控制器
        ''' </summary>
        <XmlArrayItemAttribute(GetType(ControllerModel))> _
        Public ReadOnly Property Controller() As ControllerModelCollection
            Get
                Return _controller
            End Get
        End Property


        ''' <summary>
        ''' 系统组设
        ''' </summary>
        <XmlArrayItemAttribute(GetType(SystemModel))> _
        Public ReadOnly Property System() As SystemModelCollection
            Get
                Return _system
            End Get
        End Property
#End Region

#Region " 构造函数 "

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        ''' <param name="frequency">50/60Hz</param>
        Public Sub New(ByVal frequency As Integer)
            ' Chains to the parameterless constructor before storing the frequency.
            Me.New()
            Me._frequency = frequency
        End Sub

#End Region

#Region " ICloneable成员 "

        ''' <summary>
        ''' 创建一个与当前实例相同的新对象。
        ''' </summary>
        ''' <returns>与此实例相同的新对象</returns>
        Public Function Clone() As EquipmentEntity
            Return CType(CloneableClone(), EquipmentEntity)
        End Function

        ''' <summary>
        ''' 创建一个与当前实例相同的新对象。
        ''' </summary>
        ''' <returns>与此实例相同的新对象</returns>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            ' Starts from a fresh instance whose collections are still empty, so each AddRange
            ' below leaves the copy with exactly the source's items in the same order.
            Dim result As New EquipmentEntity
            With result
                .Frequency = Me.Frequency
                .Customer = Me.Customer
                ' Each collection is cloned before it is appended, so the copy shares no
                ' collection object with this instance. How deep the items are copied depends on
                ' each collection's Clone; FSModelCollection, for example, clones every model.
                .Outdoor.AddRange(Me.Outdoor.Clone)
                .Indoor.AddRange(Me.Indoor.Clone)
                .Parameter.AddRange(Me.Parameter.Clone)
                .Joint.AddRange(Me.Joint.Clone)
                .Pmv.AddRange(Me.Pmv.Clone)
                .FS.AddRange(Me.FS.Clone)
                .Controller.AddRange(Me.Controller.Clone)
                .System.AddRange(Me.System.Clone)
            End With
            Return result
        End Function

#End Region

#Region " IComparableT成员 "

        ''' <summary>
        ''' 比较当前对象与同一类型的另一对象。
        ''' </summary>
        ''' <param name="other">与此对象进行比较的对象。</param>
        ''' <returns>
        ''' 一个值，它指示要比较的对象的相对顺序。返回值的含义如下： 值 含义 小于零 当前对象在指定对象之前。 零 当前对象在同一位置。
        ''' 大于零 当前对象在指定对象之后。
        ''' </returns>
        Public Function CompareTo(ByVal other As EquipmentEntity) As Integer Implements IComparable(Of EquipmentEntity).CompareTo
            ' A null comparand raises ArgumentNullException rather than being ordered first or
            ' last.
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Frequency decides the order first, and Customer only breaks ties. For example, 50
            ' against 60 is negative whatever the customers are, while two entries at 60 go on to
            ' compare Customer.
            Dim result As Integer = Me.Frequency.CompareTo(other.Frequency)
            If result = 0 Then
                ' String.Compare with no options is culture-sensitive and case-sensitive.
                result = String.Compare(Me.Customer, other.Customer)
            End If
            Return result
        End Function

#End Region

#Region " IComparable成员 "

        ''' <summary>
        ''' 比较当前实例与同一类型的另一实例。
        ''' </summary>
        ''' <param name="obj">与此实例进行比较的对象。-或- null。</param>
        ''' <returns>
        ''' 一个值，它指示要比较的实例的相对顺序。返回值的含义如下： 值 含义 小于零 此实例小于 obj。 零 此实例等于 obj。 大于零 此实例大于 obj 。
        ''' </returns>
        ''' <exception cref="ArgumentException">obj 的类型不是 T</exception>
        Protected Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' TypeOf Nothing Is EquipmentEntity is False, so a null argument raises
            ' ArgumentException here, not the ArgumentNullException of the typed overload.
            If Not TypeOf obj Is EquipmentEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, EquipmentEntity))
        End Function
#End Region

        ''' <summary>
        ''' 获取指定型号的室内机
        ''' </summary>
        ''' <param name="modelNo">型号ID</param>
        Public Function GetIndoorModel(ByVal modelNo As Integer) As IndoorModel
            ' The probe carries only the model number as its search key. BinarySearch finds the
            ' stored model only when _indoor is kept sorted by the same comparison that
            ' IndoorModel uses.
            Dim model As New IndoorModel
            With model
                .No = modelNo
            End With
            Dim index As Integer = Me._indoor.BinarySearch(model)
            ' A negative index from BinarySearch means no match, so callers get Nothing instead of
            ' an exception.
            If index < 0 Then
                Return Nothing
            Else
                Return Me._indoor.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定室内机型号的容量
        ''' </summary>
        ''' <param name="modelNo">型号编号</param>
        ''' <param name="capacityNo">容量编号</param>
        Public Function GetIndoorCapacity(ByVal modelNo As Integer, ByVal capacityNo As Integer) As IndoorCapacity
            ' This is a two-step lookup: first the model by number, then a binary search of its
            ' Capacity list by capacity number. A missing model and a missing capacity both give
            ' Nothing.
            Dim model As IndoorModel = Me.GetIndoorModel(modelNo)
            If model Is Nothing Then Return Nothing

            Dim capacity As New IndoorCapacity
            With capacity
                .No = capacityNo
            End With
            Dim index As Integer = model.Capacity.BinarySearch(capacity)
            If index < 0 Then
                Return Nothing
            Else
                Return model.Capacity.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定室内机类型的容量集合
        ''' </summary>
        ''' <param name="unitType">室内机类型</param>
        ''' <param name="modelNo">室内机型号</param>
        Public Function GetIndoorCapacityCollection(ByVal unitType As Integer, ByVal modelNo As Integer) As IndoorCapacityCollection
            ' Always returns a collection, never Nothing. It is empty when the model is missing or
            ' when no capacity passes the filter.
            Dim capacityCollection As New IndoorCapacityCollection
            Dim model As IndoorModel = Me.GetIndoorModel(modelNo)
            If Not model Is Nothing Then
                For Each capacity As IndoorCapacity In model.Capacity
                    ' Keeps a capacity only when every bit of unitType is also set in its
                    ' UnitType. For example, with unitType 6, a capacity with 7 passes (7 And 6 =
                    ' 6) and one with 5 is dropped (5 And 6 = 4). A unitType of 0 keeps all
                    ' capacities.
                    If (capacity.UnitType And unitType) = unitType Then
                        capacityCollection.Add(capacity)
                    End If
                Next
            End If
            Return capacityCollection
        End Function

        ''' <summary>
        ''' 获取指定型号的室外机
        ''' </summary>
        ''' <param name="modelNo">型号ID</param>
        Public Function GetOutdoorModel(ByVal modelNo As Integer) As OutdoorModel
            ' Uses the same probe-and-binary-search pattern as the indoor lookup, so _outdoor must
            ' stay sorted by OutdoorModel's comparison.
            Dim model As New OutdoorModel
            With model
                .No = modelNo
            End With
            Dim index As Integer = Me._outdoor.BinarySearch(model)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._outdoor.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定室外机型号的容量集合
        ''' </summary>
        ''' <param name="unitType">室外机类型</param>
        Public Function GetOutdoorCapacityCollection(ByVal unitType As Integer) As OutdoorCapacityCollection
            ' The unit type is used as the outdoor model number. The result is that model's
            ' Capacity collection itself, or Nothing when no such model exists.
            Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
            If model Is Nothing Then Return Nothing
            Return model.Capacity
        End Function

        ''' <summary>
        ''' 获取指定室外机及容量的实例
        ''' </summary>
        ''' <param name="unitType">室外机类型</param>
        ''' <param name="capacityNo">容量编号</param>
        Public Function GetOutdoorCapacity(ByVal unitType As Integer, ByVal capacityNo As Integer) As OutdoorCapacity
            ' The unit type selects the outdoor model, then the capacity number is binary-searched
            ' in its Capacity list. Either miss gives Nothing.
            Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
            If model Is Nothing Then Return Nothing

            Dim capacity As New OutdoorCapacity
            With capacity
                .No = capacityNo
            End With
            Dim index As Integer = model.Capacity.BinarySearch(capacity)
            If index < 0 Then
                Return Nothing
            Else
                Return model.Capacity.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定室外机及容量的实例
        ''' </summary>
        ''' <param name="unitType">室外机类型</param>
        ''' <param name="capacityName">容量名称</param>
        Public Function GetOutdoorCapacity(ByVal unitType As Integer, ByVal capacityName As String) As OutdoorCapacity
            Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
            If model Is Nothing Then Return Nothing

            ' Scans the capacities linearly with an exact, case-sensitive name comparison and
            ' returns the first match. This overload does not depend on the list's sort order.
            For Each capacity As OutdoorCapacity In model.Capacity
                If capacity.Name.Equals(capacityName) Then
                    Return capacity
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定型号的遥控器
        ''' </summary>
        ''' <param name="modelNo">室内机型号ID</param>
        ''' <param name="capacityNo">遥控器编号</param>
        Public Function GetRemoteControl(ByVal modelNo As Integer, ByVal capacityNo As Integer) As RemoteController
            ' Looks up a remote controller by its number inside the indoor model's Remote list.
            ' Because this is a binary search, that list must be sorted by RemoteController's
            ' comparison.
            Dim model As IndoorModel = Me.GetIndoorModel(modelNo)
            If model Is Nothing Then Return Nothing

            Dim remoteControl As New RemoteController
            With remoteControl
                .No = capacityNo
            End With

            Dim index As Integer = model.Remote.BinarySearch(remoteControl)
            If index < 0 Then
                Return Nothing
            Else
                Return model.Remote.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定型号的连接管
        ''' </summary>
        ''' <param name="modelNo">型号ID</param>
        Public Function GetJointModel(ByVal modelNo As Integer) As JointModel
            Dim joint As New JointModel
            With joint
                .No = modelNo
            End With
            ' Binary search on joint number, so _joint must be sorted by JointModel's comparison
            ' for this overload. The criteria overloads below scan it in order instead.
            Dim index As Integer = Me._joint.BinarySearch(joint)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._joint.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定条件的连接管
        ''' </summary>
        ''' <param name="unitType">室外机类型</param>
        ''' <param name="branch">分级</param>
        ''' <param name="horsePower">总HP数</param>
        Public Function GetJointModel(ByVal unitType As Integer, ByVal branch As Integer, ByVal horsePower As Double) As JointModel
            ' Fixes the pipe count at 2 for callers that don't pass one.
            Return GetJointModel(unitType, branch, horsePower, 2)
        End Function

        ''' <summary>
        ''' 获取指定条件的连接管
        ''' </summary>
        ''' <param name="unitType">室内机类型</param>
        ''' <param name="branch">分级数(0为T型)</param>
        ''' <param name="horsePower">匹数</param>
        ''' <param name="pipe">铜管数</param>
        Public Function GetJointModel(ByVal unitType As Integer, ByVal branch As Integer, ByVal horsePower As Double, ByVal pipe As Integer) As JointModel
            ' Returns the first joint in collection order whose type, branch and pipe count match
            ' and whose horsepower range holds the value. The range includes MinHorsePower but
            ' excludes MaxHorsePower. With a range of 5 to 10, a 5 HP load matches, while a 10 HP
            ' load goes on to the next entry.
            For Each joint As JointModel In Me._joint
                If joint.UnitType = unitType AndAlso joint.Branch = branch AndAlso joint.MinHorsePower <= horsePower And horsePower < joint.MaxHorsePower AndAlso pipe = joint.Pipe Then
                    Return joint
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定条件的连接管
        ''' </summary>
        ''' <param name="unitType">室内机类型</param>
        ''' <param name="branch">分级数(0为T型)</param>
        ''' <param name="outdoorPower">室外机匹数</param>
        ''' <param name="indoorPower">室内机匹数</param>
        ''' <param name="pipe">铜管数</param>
        Public Function GetJointModel(ByVal unitType As Integer, ByVal branch As Integer, ByVal outdoorPower As Double, ByVal indoorPower As Double, ByVal pipe As Integer) As JointModel
            For Each joint As JointModel In Me._joint
                ' Both the outdoor range and the indoor range are checked. Each includes its
                ' minimum and excludes its maximum, and both must hold along with type, branch and
                ' pipe count. The first such joint in collection order is returned.
                If joint.UnitType = unitType AndAlso joint.Branch = branch AndAlso joint.MinOutdoorPower <= outdoorPower And outdoorPower < joint.MaxOutdoorPower AndAlso joint.MinHorsePower <= indoorPower And indoorPower < joint.MaxHorsePower AndAlso pipe = joint.Pipe Then
                    Return joint
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定容量比所对应的PMV值
        ''' </summary>
        ''' <param name="capacityRank">容量比</param>
        Public Function GetPMVModel(ByVal capacityRank As String) As PmvModel
            ' The PMV probe is keyed by the capacity rank string, so _pmv must be sorted by
            ' PmvModel's comparison on that string.
            Dim pmv As New PmvModel
            With pmv
                .CapacityRank = capacityRank
            End With
            Dim index As Integer = Me._pmv.BinarySearch(pmv)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._pmv.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定型号的FS
        ''' </summary>
        ''' <param name="modelNo">ID</param>
        Public Function GetFSModel(ByVal modelNo As Integer) As FSModel
            ' FSModel.CompareTo orders by No alone, so this search finds a model only when _fs is
            ' sorted ascending by No.
            Dim fs As New FSModel
            With fs
                .No = modelNo
            End With
            Dim index As Integer = Me._fs.BinarySearch(fs)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._fs.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定型号的FS
        ''' </summary>
        ''' <param name="unitType">机组类型</param>
        ''' <param name="connect">连接数</param>
        ''' <param name="horsePower">匹数</param>
        Public Function GetFSModel(ByVal unitType As Integer, ByVal connect As Integer, ByVal horsePower As Double) As FSModel
            For Each fs As FSModel In Me._fs
                ' Picks the first FS model in collection order for the unit type that allows at
                ' least the requested connection count and whose horsepower range contains the
                ' value. For example, MaxConnect 4 accepts connect 1 through 4, and the range
                ' includes the minimum but not the maximum.
                If fs.UnitType = unitType AndAlso fs.MaxConnect >= connect AndAlso fs.MinHorsePower <= horsePower And horsePower < fs.MaxHorsePower Then
                    Return fs
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定型号的控制器
        ''' </summary>
        ''' <param name="modelNo">型号ID</param>
        Public Function GetControllerModel(ByVal modelNo As Integer) As ControllerModel
            Dim model As New ControllerModel
            With model
                .No = modelNo
            End With
            ' Binary search on controller number; _controller must be sorted by ControllerModel's
            ' comparison.
            Dim index As Integer = Me._controller.BinarySearch(model)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._controller.Item(index)
            End If
        End Function

        ''' <summary>
        ''' 获取指定型号和设备类型的系统组设
        ''' </summary>
        ''' <param name="systemType">系统类型</param>
        ''' <param name="deviceType">设备类型</param>
        Public Function GetSystemModel(ByVal systemType As SystemTypes, ByVal deviceType As Integer) As SystemModel
            ' Linear scan that returns the first model matching both the system type and the
            ' device type, or Nothing.
            For Each model As SystemModel In Me._system
                If model.SystemType = systemType AndAlso model.DeviceType = deviceType Then
                    Return model
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定型号和设备类型的系统组设
        ''' </summary>
        ''' <param name="systemType">系统类型</param>
        ''' <param name="deviceType">连接设备</param>
        ''' <param name="connectedCount">连接数量</param>
        ''' <param name="powerDistribution">是否分电</param>
        Public Function GetSystemModel(ByVal systemType As SystemTypes, ByVal deviceType As Integer, ByVal connectedCount As Integer, ByVal powerDistribution As Boolean) As SystemModel
            For Each model As SystemModel In Me._system
                ' A model qualifies when its MaxConnection is at least connectedCount and its
                ' power-distribution flag matches exactly. Because the first hit wins, the order
                ' of _system decides the choice when several models allow the count.
                If model.SystemType = systemType AndAlso model.DeviceType = deviceType AndAlso model.MaxConnection >= connectedCount AndAlso model.PowerDistribution.Equals(powerDistribution) Then
                    Return model
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 获取指定型号和匹数的T型连接配管
        ''' </summary>
        ''' <param name="unitType">型号ID</param>
        ''' <param name="horsePower">匹数</param>
        Public Function GetTShapeModel(ByVal unitType As Integer, ByVal horsePower As Double) As JointModel
            ' A T-shaped joint is the branch-0 case. It goes through the three-argument overload,
            ' so the pipe count is 2.
            Return Me.GetJointModel(unitType, 0, horsePower)
        End Function

        Public Function GetOutdoorCapacityHp(ByVal unitType As Integer, ByVal modelName As String) As Double
            ' Compares unitType against both the outdoor model number and each capacity's own
            ' UnitType. Returns 0 when no capacity matches.
            Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
            For Each capacity As OutdoorCapacity In model.Capacity
                If capacity.UnitType = unitType AndAlso capacity.Name.Equals(modelName) Then
                    Return capacity.HorsePower
                End If
            Next

            Return 0
        End Function

        ''' <summary>
        ''' 获取指定型号的室外机在匹数、制冷量、制热量、最大连接约束下的所有子型号
        ''' </summary>
        ''' <param name="unitType">型号ID</param>
        ''' <param name="horsePower">匹数</param>
        ''' <param name="coolingCapacity">制冷量</param>
        ''' <param name="heatingCapacity">制热量</param>
        ''' <param name="maxConnection">最大连接约束</param>
        Public Function GetOutdoorSetCollection(ByVal unitType As Integer,
                                                ByVal horsePower As Double,
                                                ByVal coolingCapacity As Double,
                                                ByVal heatingCapacity As Double,
                                                ByVal maxConnection As Integer
                                                ) As OutdoorCapacityCollection
            Dim capacities As New OutdoorCapacityCollection
            ' Collects every capacity of the model whose horsepower, cooling capacity, heating
            ' capacity and maximum connection all equal the arguments. The Double values are
            ' compared with =, so they must match exactly. The result is empty when none qualify.
            Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
            ' 获取所有满足相同匹数、制冷量、制热量、最大连接约束的室外机
            For Each capacity As OutdoorCapacity In model.Capacity
                If capacity.HorsePower = horsePower AndAlso capacity.CoolingCapacity = coolingCapacity AndAlso capacity.HeatingCapacity = heatingCapacity AndAlso capacity.MaxConnection = maxConnection Then
                    capacities.Add(capacity)
                End If
            Next
            Return capacities
        End Function

        ''' <summary>
        ''' 获取指定机组类型的制冷机组
        ''' </summary>
        ''' <param name="unitType">室外机型号</param>
        Public Function GetOutdoorCoolingCollection(ByVal unitType As Integer) As OutdoorCapacityCollection
            ' Gives Nothing when the model is missing, but an empty collection when the model
            ' exists and has no cooling-only capacities.
            Dim oCapacities As OutdoorCapacityCollection = Me.GetOutdoorCapacityCollection(unitType)
            If oCapacities Is Nothing Then Return Nothing

            Dim outdoorCoolingCollection As New OutdoorCapacityCollection
            For Each capacity As OutdoorCapacity In oCapacities
                If capacity.IsCoolingOnly Then
                    outdoorCoolingCollection.Add(capacity)
                End If
            Next
            ' Sorting uses OutdoorCapacity's own comparison, so the result does not keep the
            ' source collection's order.
            outdoorCoolingCollection.Sort()

            Return outdoorCoolingCollection
        End Function

        ''' <summary>
        ''' 获取指定型号的参数表
        ''' </summary>
        ''' <param name="managementNo">管理编号ID</param>
        Public Function GetParameterTable(ByVal managementNo As Integer) As ParameterTable
            ' The probe is keyed by management number, and _parameter must be sorted by
            ' ParameterTable's comparison for the binary search to find it.
            Dim item As New ParameterTable
            With item
                .No = managementNo
            End With
            Dim index As Integer = Me._parameter.BinarySearch(item)
            If index < 0 Then
                Return Nothing
            Else
                Return Me._parameter.Item(index)
            End If
        End Function

#Region " IEquatable(EquipmentEntity)成员 "

        Public Overloads Function Equals(ByVal other As EquipmentEntity) As Boolean Implements IEquatable(Of EquipmentEntity).Equals
            Return False
        End Function

#End Region

    End Class
End Namespace
