' Holds the leakage breaker capacity and the power wire size for the outdoor and the indoor side,
' as two Doubles and two strings. Each property's DefaultValue matches its field initializer, so
' XmlSerializer omits values still at 0.0 or empty, and reading them back restores the same
' defaults. CopyFrom overwrites all four values from another instance; Clone returns the base
' ShallowClone cast to this type.
Imports System.ComponentModel

Namespace Entity

    ''' <summary>
    ''' 漏電ブレーカー容量、及び電源線サイズを格納するためのオブジェクト
    ''' </summary>
    Public Class ElectricCurrent
        Inherits PSC.Framework.AbstractEntity

#Region " コンストラクタ "

        Public Sub New()

        End Sub

#End Region

#Region " プロパティ "

        Private _outdoorProtectionDeviceSize As Double = 0.0
        ''' <summary>
        ''' [ReadWrite] 室外機における 漏電ブレーカー容量
        ''' </summary>
        <DefaultValue(0.0)>
        Public Property OutdoorProtectionDeviceSize() As Double
            Get
                Return _outdoorProtectionDeviceSize
            End Get
            Set(ByVal value As Double)
                _outdoorProtectionDeviceSize = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty string, not Nothing, matching the DefaultValue("") attribute.
        ''' </summary>
        Private _outdoorWireSize As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] 室外機における 電源線サイズ文字列
        ''' </summary>
        <DefaultValue("")>
        Public Property OutdoorWireSize() As String
            Get
                Return _outdoorWireSize
            End Get
            Set(ByVal value As String)
                _outdoorWireSize = value
            End Set
        End Property

        Private _indoorProtectionDeviceSize As Double = 0.0
        ''' <summary>
        ''' [ReadWrite] 室内機における 漏電ブレーカー容量
        ''' </summary>
        <DefaultValue(0.0)>
        Public Property IndoorProtectionDeviceSize() As Double
            Get
                Return _indoorProtectionDeviceSize
            End Get
            Set(ByVal value As Double)
                _indoorProtectionDeviceSize = value
            End Set
        End Property

        Private _indoorWireSize As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] 室内機における 電源線サイズ文字列
        ''' </summary>
        <DefaultValue("")>
        Public Property IndoorWireSize() As String
            Get
                Return _indoorWireSize
            End Get
            Set(ByVal value As String)
                _indoorWireSize = value
            End Set
        End Property

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Public Shadows Function Clone() As ElectricCurrent
            Return DirectCast(MyBase.ShallowClone, ElectricCurrent)
        End Function

        ''' <summary>
        ''' 指定されたオブジェクトの値をコピーします
        ''' </summary>
        ''' <param name="source">コピー元オブジェクト</param>
        Public Sub CopyFrom(ByVal source As ElectricCurrent)
            ' A Nothing source fails here, before anything is assigned.
            _outdoorProtectionDeviceSize = source.OutdoorProtectionDeviceSize
            _outdoorWireSize = source.OutdoorWireSize
            _indoorProtectionDeviceSize = source.IndoorProtectionDeviceSize
            ' Reads the source's field directly, which gives the same value as its IndoorWireSize
            ' property, because that getter returns the field unchanged.
            _indoorWireSize = source._indoorWireSize
        End Sub

#End Region

    End Class

End Namespace
