' Gathers the view, condition, specify, output and frame option objects together with a central
' address flag and a set of last-used numbers. Each nested option starts as its own new instance.
' Clone builds a new OptionEntity, gives it the result of each nested object's Clone, and copies
' the flag and numbers directly. A member added here needs a matching line in DeepClone, or copies
' will carry its default instead.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Namespace Entity
    ''' <summary>
    ''' オプション情報を格納するエンティティクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OptionEntity
        Inherits PSC.Framework.AbstractEntity

        ''' <summary>
        ''' Each nested option field starts with a new instance, so a fresh OptionEntity never
        ''' exposes a null sub-option.
        ''' </summary>
        Private _view As New ViewOptionEntity()
        Public Property View() As ViewOptionEntity
            Get
                Return Me._view
            End Get
            Set(ByVal value As ViewOptionEntity)
                Me._view = value
            End Set
        End Property

        ''' <summary>
        ''' The setter swaps in the whole ConditionEntity, and any holder of the old reference keeps
        ''' seeing the old object.
        ''' </summary>
        Private _condition As New ConditionEntity()
        Public Property Condition() As ConditionEntity
            Get
                Return Me._condition
            End Get
            Set(ByVal value As ConditionEntity)
                Me._condition = value
            End Set
        End Property

        Private _specify As New SpecifyOptionEntity()
        Public Property Specify() As SpecifyOptionEntity
            Get
                Return Me._specify
            End Get
            Set(ByVal value As SpecifyOptionEntity)
                Me._specify = value
            End Set
        End Property

        Private _output As New OutputOptionEntity()
        Public Property Output() As OutputOptionEntity
            Get
                Return Me._output
            End Get
            Set(ByVal value As OutputOptionEntity)
                Me._output = value
            End Set
        End Property

        Private _frame As New FrameOptionEntity()
        Public Property Frame() As FrameOptionEntity
            Get
                Return Me._frame
            End Get
            Set(ByVal value As FrameOptionEntity)
                Me._frame = value
            End Set
        End Property

        ''' <summary>
        ''' センター集中管理図生成用の最終入力アドレス
        ''' </summary>
        ''' <remarks>アクセスのFunction_GeneralCAssyからの移行</remarks>
        Private _centralAddresCheck As Boolean = False
        Public Property CentralAddresCheck() As Boolean
            Get
                Return Me._centralAddresCheck
            End Get
            Set(ByVal value As Boolean)
                Me._centralAddresCheck = value
            End Set
        End Property

        ''' <summary>
        ''' 最終室内機使用済アドレス
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>ローカルコントローラー用の室内機最終使用済アドレスを保持</remarks>
        Private _lastLocalIndoorSerialNo As String = "0"
        ''' <summary>
        ''' Kept as a String starting at "0", while the power meter, floor, area and tenant numbers
        ''' are Int32 values starting at 0.
        ''' </summary>
        Public Property LastLocalIndoorSerialNo() As String
            Get
                Return Me._lastLocalIndoorSerialNo
            End Get
            Set(ByVal value As String)
                Me._lastLocalIndoorSerialNo = value
            End Set
        End Property

        ''' <summary>
        ''' 最終室外機No
        ''' </summary>
        ''' <returns></returns>
        Private _lastOutdoorUnitNo As String = "0"
        ''' <summary>
        ''' Also a String starting at "0", like LastLocalIndoorSerialNo.
        ''' </summary>
        Public Property LastOutdoorUnitNo() As String
            Get
                Return Me._lastOutdoorUnitNo
            End Get
            Set(ByVal value As String)
                Me._lastOutdoorUnitNo = value
            End Set
        End Property

        ''' <summary>
        ''' 最終パワーメータシリアル番号
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>電力量調査シート入力用</remarks>
        Private _lastPowerMeterSerialNo As Int32 = 0
        Public Property LastPowerMeterSerialNo() As Int32
            Get
                Return Me._lastPowerMeterSerialNo
            End Get
            Set(ByVal value As Int32)
                Me._lastPowerMeterSerialNo = value
            End Set
        End Property

        ''' <summary>
        ''' Like the other Int32 counters it starts at 0, and this class copies it in DeepClone
        ''' without changing it.
        ''' </summary>
        Private _lastFloorNameNo As Int32 = 0
        Public Property LastFloorNameNo() As Int32
            Get
                Return Me._lastFloorNameNo
            End Get
            Set(ByVal value As Int32)
                Me._lastFloorNameNo = value
            End Set
        End Property

        Private _lastAreaNameNo As Int32 = 0
        Public Property LastAreaNameNo() As Int32
            Get
                Return Me._lastAreaNameNo
            End Get
            Set(ByVal value As Int32)
                Me._lastAreaNameNo = value
            End Set
        End Property

        Private _lastMonthlyReportTenantNameNo As Int32 = 0
        Public Property LastMonthlyReportTenantNameNo() As Int32
            Get
                Return Me._lastMonthlyReportTenantNameNo
            End Get
            Set(ByVal value As Int32)
                Me._lastMonthlyReportTenantNameNo = value
            End Set
        End Property

        Private _lastTenantNameNo As Int32 = 0
        Public Property LastTenantNameNo() As Int32
            Get
                Return Me._lastTenantNameNo
            End Get
            Set(ByVal value As Int32)
                Me._lastTenantNameNo = value
            End Set
        End Property


        Public Sub New()
            MyBase.New()
        End Sub

        Public Shadows Function Clone() As OptionEntity
            ' Delegates to DeepClone, which copies the nested options through their own Clone
            ' methods.
            Return Me.DeepClone()
        End Function

        Private Function DeepClone() As OptionEntity
            ' The new instance's default sub-options are replaced by the clones below, so its
            ' constructor defaults are not kept.
            Dim other As New OptionEntity()
            With other
                ' Nested options go through their own Clone rather than sharing references, so all
                ' five must be non-null here. Condition.Clone also clones its Indoor and Outdoor
                ' parts, while Frame.Clone relies on the base shallow clone.
                .View = Me._view.Clone()
                .Condition = Me._condition.Clone()
                .Specify = Me._specify.Clone()
                .Output = Me._output.Clone()
                .Frame = Me._frame.Clone()
                ' The flag and the numbers are strings and value types, so direct assignment is
                ' enough.
                .CentralAddresCheck = Me._centralAddresCheck
                .LastLocalIndoorSerialNo = Me._lastLocalIndoorSerialNo
                .LastOutdoorUnitNo = Me._lastOutdoorUnitNo
                .LastPowerMeterSerialNo = Me._lastPowerMeterSerialNo
                .LastFloorNameNo = Me._lastFloorNameNo
                .LastAreaNameNo = Me._lastAreaNameNo
                .LastMonthlyReportTenantNameNo = Me._lastMonthlyReportTenantNameNo
                .LastTenantNameNo = Me._lastTenantNameNo
            End With
            Return other
        End Function

    End Class
End Namespace
