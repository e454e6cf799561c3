' Holds the report output choices: one Boolean per column of the indoor, outdoor and piping
' sections, a central controller flag, an OutputLineType selection, and three column-visibility
' collections for the system, indoor and outdoor tables. New turns every flag on, picks
' OutputLineTypes.All and creates the three empty collections. The read-only properties expose
' those collections for callers and XmlSerializer to fill. Clone goes through DeepClone, which
' builds a fresh instance and copies each flag and the cloned contents of each collection, so the
' copy owns collection objects separate from the original's.
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' [帳票タブ]データクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutputOptionEntity
        Inherits PSC.Framework.AbstractEntity

        '室内機名称p
        Private _indoorNameCheck As Boolean
        '室内機種別p
        Private _indoorTypeCheck As Boolean
        '室内機型式p
        Private _indoorModelCheck As Boolean
        '室内機消費電力p
        Private _indoorPowerCheck As Boolean
        '室内機冷房能力p
        Private _indoorCoolingCapacityCheck As Boolean
        '室内機暖房能力p
        Private _indoorHeatingCapacityCheck As Boolean
        '室内機設置フロアp
        Private _indoorFloorCheck As Boolean
        '室内機テナント名p
        Private _indoorTenantCheck As Boolean
        '室外機名称p
        Private _outdoorNameCheck As Boolean
        '室外機種別p
        Private _outdoorTypeCheck As Boolean
        '室外機型式p
        Private _outdoorModelCheck As Boolean
        '室外機消費電力p
        Private _outdoorPowerCheck As Boolean
        '室外機セントラル
        Private _outdoorCentralCheck As Boolean

        '配管サイズp
        Private _pipeSizeCheck As Boolean
        '配管長p
        Private _pipeLengthCheck As Boolean

        '系統
        Private _systemColumnVisibilities As ColumnVisibilityCollection
        '室内機
        Private _indoorColumnVisibilities As ColumnVisibilityCollection
        '室外機
        Private _outdoorColumnVisibilities As ColumnVisibilityCollection

        ''' <summary>セントラルコントローラ接続設定</summary>
        Private _CentralControllerCheck As Boolean
        ''' <summary>
        ''' New sets this to OutputLineTypes.All, matching the DefaultValue attribute on
        ''' OutputLineType.
        ''' </summary>
        Private _OutputLineType As OutputLineTypes


        ''' <summary>名称</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorNameCheck() As Boolean
            Get
                ' Each DefaultValue(True) only tells tools what the default is. XmlSerializer
                ' leaves out a value equal to it, and when it reads a file without that element
                ' the True already set in New stays. The attribute and the constructor must
                ' therefore agree.
                Return Me._indoorNameCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorNameCheck = value
            End Set
        End Property
        ''' <summary>種別</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorTypeCheck() As Boolean
            Get
                Return Me._indoorTypeCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorTypeCheck = value
            End Set
        End Property
        ''' <summary>型式</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorModelCheck() As Boolean
            Get
                Return Me._indoorModelCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorModelCheck = value
            End Set
        End Property
        ''' <summary>消費電力</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorPowerCheck() As Boolean
            Get
                Return Me._indoorPowerCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorPowerCheck = value
            End Set
        End Property
        ''' <summary>冷房能力</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorCoolingCapacityCheck() As Boolean
            Get
                Return Me._indoorCoolingCapacityCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorCoolingCapacityCheck = value
            End Set
        End Property
        ''' <summary>暖房能力</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorHeatingCapacityCheck() As Boolean
            Get
                Return Me._indoorHeatingCapacityCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorHeatingCapacityCheck = value
            End Set
        End Property
        ''' <summary>設置フロア</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorFloorCheck() As Boolean
            Get
                Return Me._indoorFloorCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorFloorCheck = value
            End Set
        End Property
        ''' <summary>テナント名</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorTenantCheck() As Boolean
            Get
                Return Me._indoorTenantCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorTenantCheck = value
            End Set
        End Property
        ''' <summary>名称</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property OutdoorNameCheck() As Boolean
            Get
                Return Me._outdoorNameCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorNameCheck = value
            End Set
        End Property
        ''' <summary>種別</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property OutdoorTypeCheck() As Boolean
            Get
                Return Me._outdoorTypeCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorTypeCheck = value
            End Set
        End Property
        ''' <summary>型式</summary>
        Public Property OutdoorModelCheck() As Boolean
            Get
                ' This flag and the two after it have no DefaultValue attribute, so XmlSerializer
                ' writes them out even when they hold the True set in New.
                Return Me._outdoorModelCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorModelCheck = value
            End Set
        End Property
        ''' <summary>消費電力</summary>
        Public Property OutdoorPowerCheck() As Boolean
            Get
                Return Me._outdoorPowerCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorPowerCheck = value
            End Set
        End Property
        ''' <summary>セントラル</summary>
        Public Property OutdoorCentralCheck() As Boolean
            Get
                Return Me._outdoorCentralCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorCentralCheck = value
            End Set
        End Property
        ''' <summary>配管サイズ</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property PipeSizeCheck() As Boolean
            Get
                Return Me._pipeSizeCheck
            End Get
            Set(ByVal value As Boolean)
                Me._pipeSizeCheck = value
            End Set
        End Property
        ''' <summary>配管長</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property PipeLengthCheck() As Boolean
            Get
                Return Me._pipeLengthCheck
            End Get
            Set(ByVal value As Boolean)
                Me._pipeLengthCheck = value
            End Set
        End Property

        ''' <summary>セントラルコントローラ接続設定 （表示項目）</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property CentralControllerCheck() As Boolean
            Get
                ' New and DeepClone set this through the property rather than the field; the
                ' result is the same because the setter only stores the value.
                Return _CentralControllerCheck
            End Get
            Set(ByVal value As Boolean)
                _CentralControllerCheck = value
            End Set
        End Property

        ''' <summary>
        ''' This type-and-string form of DefaultValue converts the text All into the OutputLineTypes
        ''' member of that name, which is the same value New assigns.
        ''' </summary>
        <System.ComponentModel.DefaultValue(GetType(OutputLineTypes), "All")> _
        Public Property OutputLineType() As OutputLineTypes
            Get
                Return _OutputLineType
            End Get
            Set(ByVal value As OutputLineTypes)
                _OutputLineType = value
            End Set
        End Property

        ''' <summary>系統</summary>
        <XmlArrayItem(GetType(ColumnVisibilityEntity))> _
        Public ReadOnly Property SystemColumnVisibilities() As ColumnVisibilityCollection
            Get
                ' The property is getter-only, so the instance made in New is kept for the
                ' object's lifetime and callers change its contents rather than replacing it.
                ' XmlArrayItem names ColumnVisibilityEntity as the element type for each item.
                Return Me._systemColumnVisibilities
            End Get
        End Property
        ''' <summary>室内機</summary>
        <XmlArrayItem(GetType(ColumnVisibilityEntity))> _
        Public ReadOnly Property IndoorColumnVisibilities() As ColumnVisibilityCollection
            Get
                Return Me._indoorColumnVisibilities
            End Get
        End Property
        ''' <summary>室外機</summary>
        <XmlArrayItem(GetType(ColumnVisibilityEntity))> _
        Public ReadOnly Property OutdoorColumnVisibilities() As ColumnVisibilityCollection
            Get
                Return Me._outdoorColumnVisibilities
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' The three collections are created here, before anything can read them. Without this
            ' the getters and DeepClone's AddRange calls would work on Nothing.
            Me._systemColumnVisibilities = New ColumnVisibilityCollection()
            Me._indoorColumnVisibilities = New ColumnVisibilityCollection()
            Me._outdoorColumnVisibilities = New ColumnVisibilityCollection()
            ' CentralControllerCheck and OutputLineType match their DefaultValue attributes, and
            ' every column flag below also starts True. A new instance therefore shows every
            ' column until a caller or a loaded file turns some off.
            Me.CentralControllerCheck = True
            Me.OutputLineType = OutputLineTypes.All
            '室内機
            _indoorNameCheck = True
            _indoorTypeCheck = True
            _indoorModelCheck = True
            _indoorPowerCheck = True
            _indoorCoolingCapacityCheck = True
            _indoorHeatingCapacityCheck = True
            _indoorFloorCheck = True
            _indoorTenantCheck = True
            '室外機
            _outdoorNameCheck = True
            _outdoorTypeCheck = True
            _outdoorModelCheck = True
            _outdoorPowerCheck = True
            _outdoorCentralCheck = True
            _pipeSizeCheck = True
            _pipeLengthCheck = True

        End Sub
        ''' <summary>
        ''' クローン
        ''' </summary>
        Public Function Clone() As OutputOptionEntity
            ' Uses DeepClone rather than the base ShallowClone so the copy gets its own three
            ' collection objects instead of sharing the original's.
            Return Me.DeepClone
        End Function
        ''' <summary>
        ''' ディープクローンを作成します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function DeepClone() As OutputOptionEntity
            ' New runs the constructor, so the copy starts with every flag True and three empty
            ' collections until the values below overwrite them.
            Dim newObj As New OutputOptionEntity
            ' Fields are copied one by one. A flag added to the class but not to this list would
            ' reach the copy as the constructor's True rather than the source's value.
            newObj.IndoorNameCheck = _indoorNameCheck
            newObj.IndoorTypeCheck = _indoorTypeCheck
            newObj.IndoorModelCheck = _indoorModelCheck
            newObj.IndoorPowerCheck = _indoorPowerCheck
            newObj.IndoorCoolingCapacityCheck = _indoorCoolingCapacityCheck
            newObj.IndoorHeatingCapacityCheck = _indoorHeatingCapacityCheck
            newObj.IndoorFloorCheck = _indoorFloorCheck
            newObj.IndoorTenantCheck = _indoorTenantCheck

            newObj.OutdoorNameCheck = _outdoorNameCheck
            newObj.OutdoorTypeCheck = _outdoorTypeCheck
            newObj.OutdoorModelCheck = _outdoorModelCheck
            newObj.OutdoorPowerCheck = _outdoorPowerCheck
            newObj.OutdoorCentralCheck = _outdoorCentralCheck
            newObj.PipeSizeCheck = _pipeSizeCheck
            newObj.PipeLengthCheck = _pipeLengthCheck
            newObj.CentralControllerCheck = Me.CentralControllerCheck
            newObj.OutputLineType = Me.OutputLineType
            ' Each source collection's Clone result is added into the copy's still-empty
            ' collection. The copy ends with the same entries but owns a different collection
            ' object.
            newObj.SystemColumnVisibilities.AddRange(Me._systemColumnVisibilities.Clone)
            newObj.IndoorColumnVisibilities.AddRange(Me._indoorColumnVisibilities.Clone)
            newObj.OutdoorColumnVisibilities.AddRange(Me._outdoorColumnVisibilities.Clone)

            Return newObj
        End Function
    End Class
End Namespace
