''' <summary>
''' 仕様タブ 設定データクラス
''' </summary>
''' <remarks></remarks>
Namespace Entity
    ''' <summary>
    ''' Holds the on/off switches for the specification checks, plus an integer connecting margin
    ''' and a Decimal equivalent factor. New fixes the starting values, and the Is... functions
    ''' combine several switches into one answer for callers.
    ''' </summary>
    Public Class SpecifyOptionEntity
        Inherits PSC.Framework.AbstractEntity

        ''' <summary>配管長さ</summary>
        Private _pipingRuleCheck As Boolean
        ''' <summary>( (OK) 室外機：HP 8 | 室内機：HP 13</summary>
        Private _outdoorPipeLengthCheck As Boolean
        ''' <summary>冷房能力OK判定</summary>
        Private _indoorCoolingCheck As Boolean '(OK)
        ''' <summary>顕熱仕様フラグ</summary>
        Private _indoorOnlySensibleCheck As Boolean
        ''' <summary>暖房能力OK判定</summary>
        Private _indoorHeatingCheck As Boolean '(OK)
        ''' <summary>室内機配管サイズ差 (None)</summary>
        Private _indoorPipeDiffCheck As Boolean '(OK)
        ''' <summary>外気条件補正を無視する</summary>
        Private _outdoorCorrectionIgnoreCheck As Boolean '(OK)

        ''' <summary>馬力計算</summary>
        Private _horsepowerCheck As Boolean
        ''' <summary>冷房能力優先のみで計算を行う</summary>
        Private _priorityCoolingOnly As Boolean

        ''' <summary>
        ''' Starts False in New, matching the DefaultValue(False) on its property.
        ''' </summary>
        Private _equivalentFactorCheck As Boolean

        ''' <summary>
        ''' Starts at 1 in New, matching the DefaultValue(1) on EquivalentFactor.
        ''' </summary>
        Private _equivalentFactor As Decimal

        ''' <summary>FPU変更 2013/02/06</summary>
        Private _IndoorOnlyCoolingCheck As Boolean

        ''' <summary>
        ''' Not assigned in New, so it starts at 0 and ConnectingMarginCheck starts False.
        ''' </summary>
        Private _ConnectingMargin As Integer

        ''' <summary>配管長さ</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property PipingRuleCheck() As Boolean
            Get
                Return Me._pipingRuleCheck
            End Get
            Set(ByVal value As Boolean)
                Me._pipingRuleCheck = value
            End Set
        End Property
        ''' <summary>( (OK) 室外機：HP 8 | 室内機：HP 13</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property OutdoorPipeLengthCheck() As Boolean
            Get
                ' This flag, PipingRuleCheck and IndoorPipeDiffCheck are the three inputs that
                ' IsAllPipeRuleCheck combines.
                Return Me._outdoorPipeLengthCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorPipeLengthCheck = value
            End Set
        End Property
        ''' <summary>室内機配管サイズ差</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorPipeDiffCheck() As Boolean
            Get
                Return Me._indoorPipeDiffCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorPipeDiffCheck = value
            End Set
        End Property
        ''' <summary>冷房能力OK判定、名目冷房能力OK判定を行う</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorCoolingCheck() As Boolean
            Get
                Return Me._indoorCoolingCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorCoolingCheck = value
            End Set
        End Property

        ''' <summary>
        ''' 冷房のみ判定
        ''' </summary>
        ''' <remarks>FPU変更 2013/02/06</remarks>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property IndoorOnlyCoolingCheck() As Boolean
            Get
                ' The field is never assigned in New, so it starts False, which agrees with the
                ' DefaultValue(False) above.
                Return Me._IndoorOnlyCoolingCheck
            End Get
            Set(ByVal value As Boolean)
                Me._IndoorOnlyCoolingCheck = value
            End Set
        End Property

        ''' <summary>顕熱仕様フラグ</summary>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property IndoorOnlySensibleCheck() As Boolean
            Get
                Return Me._indoorOnlySensibleCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorOnlySensibleCheck = value
            End Set
        End Property


        ''' <summary>暖房能力OK判定を行う</summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property IndoorHeatingCheck() As Boolean
            Get
                Return Me._indoorHeatingCheck
            End Get
            Set(ByVal value As Boolean)
                Me._indoorHeatingCheck = value
            End Set
        End Property
        ''' <summary>外気条件補正を無視する</summary>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property OutdoorCorrectionIgnoreCheck() As Boolean
            Get
                Return Me._outdoorCorrectionIgnoreCheck
            End Get
            Set(ByVal value As Boolean)
                Me._outdoorCorrectionIgnoreCheck = value
            End Set
        End Property

        ''' <summary>馬力計算</summary>
        ''' <remarks>PSHP 20131212</remarks>
        Public Property HorsepowerCheck() As Boolean
            Get
                ' There is no DefaultValue attribute here, though New sets True, so XmlSerializer
                ' writes this flag on every save.
                Return Me._horsepowerCheck
            End Get
            Set(ByVal value As Boolean)
                Me._horsepowerCheck = value
            End Set
        End Property

        ''' <summary>冷房能力優先のみで計算を行う</summary>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property PriorityCoolingOnly() As Boolean
            Get
                Return Me._priorityCoolingOnly
            End Get
            Set(ByVal value As Boolean)
                Me._priorityCoolingOnly = value
            End Set
        End Property

        ''' <summary>
        ''' 繋ぎ代
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>繋ぎの余裕用設定
        ''' 一つでも入っていたらTrue
        ''' </remarks>
        Public ReadOnly Property ConnectingMarginCheck() As Boolean
            Get
                ' Derived, not stored: any nonzero margin counts, negatives included, so 0 gives
                ' False while 5 or -3 give True. Being read-only and not a collection, it is not
                ' written by XmlSerializer.
                Return ConnectingMargin <> 0
            End Get
        End Property

        ''' <summary>
        ''' 繋ぎ代
        ''' </summary>
        ''' <remarks>繋ぎの余裕用設定</remarks>
        Public Property ConnectingMargin() As Integer
            Get
                Return Me._ConnectingMargin
            End Get
            Set(ByVal value As Integer)
                Me._ConnectingMargin = value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(False)> _
        Public Property EquivalentFactorCheck() As Boolean
            Get
                Return Me._equivalentFactorCheck
            End Get
            Set(ByVal value As Boolean)
                Me._equivalentFactorCheck = value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(1)> _
        Public Property EquivalentFactor() As Decimal
            Get
                Return Me._equivalentFactor
            End Get
            Set(ByVal value As Decimal)
                Me._equivalentFactor = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' These starting values match the DefaultValue attributes. _IndoorOnlyCoolingCheck and
            ' _ConnectingMargin are left out, so they hold False and 0.
            Me._pipingRuleCheck = True
            Me._outdoorPipeLengthCheck = True
            Me._indoorCoolingCheck = True
            Me._indoorOnlySensibleCheck = False
            Me._indoorHeatingCheck = True
            Me._indoorPipeDiffCheck = True
            Me._outdoorCorrectionIgnoreCheck = False
            Me._priorityCoolingOnly = False '計算優先設定
            Me._horsepowerCheck = True
            Me._equivalentFactorCheck = False
            Me._equivalentFactor = 1
        End Sub
        ''' <summary>
        ''' クローン
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Clone() As SpecifyOptionEntity
            ' Every field here is a Boolean, an Integer or a Decimal.
            Return ShallowClone()
        End Function

        ''' <summary>
        ''' すべてのパイプルールが適用されているか。
        ''' </summary>
        ''' <remarks>室外機：HP 8 | 室内機：HP 13
        ''' 室内機配管サイズ比</remarks>
        Public Function IsAllPipeRuleCheck() As Boolean
            ' And on Booleans evaluates all three operands and gives True only when all of them
            ' are True. For example, True, True, False gives False, so turning off any one pipe
            ' rule makes the answer False.
            Return (Me.PipingRuleCheck And Me.OutdoorPipeLengthCheck And Me.IndoorPipeDiffCheck)
        End Function

        ' 250624_1 名目冷房能力計算をスキップする修正 -------------------------------------------->
        ''' <summary>
        ''' 名目冷房能力が適用されているか
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsCheckCoolingCapacity() As Boolean
            ' Cooling capacity is checked only when IndoorCoolingCheck is on and
            ' IndoorOnlySensibleCheck is off. With New's defaults (True, False) the result is
            ' True; switching the sensible flag on makes it False.
            If Me.IndoorCoolingCheck = False _
                OrElse Me.IndoorOnlySensibleCheck = True Then
                Return False
            Else
                Return True
            End If
        End Function
        ' 250624_1 <--------------------------------------------------------------------------

        ' 250611_1 顕熱仕様計算スキップ修正 ---------------------------------------------->
        ''' <summary>
        ''' 顕熱仕様が適用されているか
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsCheckSensibleCapacity() As Boolean
            ' Mirrors IsCheckCoolingCapacity but tests IndoorOnlyCoolingCheck instead of the
            ' sensible flag. With New's defaults both functions return True. With both only-flags
            ' on, both return False, and with IndoorCoolingCheck off neither returns True.
            If Me.IndoorCoolingCheck = False _
                OrElse Me.IndoorOnlyCoolingCheck = True Then
                Return False
            Else
                Return True
            End If
        End Function
        ' 250611_1 <---------------------------------------------------------

    End Class
End Namespace
