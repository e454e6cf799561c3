' Holds display settings: a currency symbol string, a count of decimal digits, and one enum choice
' each for temperature, pipe diameter, weight, capacity, heat quantity, length, power and start of
' day. New fills in only the currency symbol, taken from the current culture, and a digit count of
' 1. The eight enum fields keep the zero value of their types. Clone passes copying to the base
' class's ShallowClone.
Namespace Entity
    ''' <summary>
    ''' 表示オプション用Entity
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ViewOptionEntity
        Inherits PSC.Framework.AbstractEntity

        ''' <summary>通貨表記</summary>
        Private _currencyUnit As String
        ''' <summary>表示小数桁数</summary>
        Private _decimalDigit As Int32
        ''' <summary>温度</summary>
        Private _temperatureUnit As TemperatureUnits
        ''' <summary>配管口径</summary>
        Private _diameterUnit As DiameterUnits
        ''' <summary>重さ</summary>
        Private _gravityUnit As GravityUnits
        ''' <summary>能力</summary>
        Private _capacityUnit As CapacityUnits
        ''' <summary>熱量</summary>
        Private _caloricUnit As CaloricUnits
        ''' <summary>長さ</summary>
        Private _lengthUnit As LengthUnits
        ''' <summary>消費電力</summary>
        Private _powerUnit As PowerUnits
        ''' <summary>運転開始日</summary>
        Private _startOfDay As StartOfDays

        ''' <summary>通貨表記</summary>
        Public Property CurrencyUnit() As String
            Get
                Return Me._currencyUnit
            End Get
            Set(ByVal value As String)
                Me._currencyUnit = value
            End Set
        End Property

        ''' <summary>表示小数桁数</summary>
        ''' <remarks></remarks>
        Public Property DecimalDigit() As Int32
            Get
                Return Me._decimalDigit
            End Get
            Set(ByVal value As Int32)
                ' Any Int32 is stored as given, including zero or a negative value; no range check
                ' is made here.
                Me._decimalDigit = value
            End Set
        End Property

        ''' <summary>温度</summary>
        Public Property TemperatureUnit() As TemperatureUnits
            Get
                Return Me._temperatureUnit
            End Get
            Set(ByVal value As TemperatureUnits)
                Me._temperatureUnit = value
            End Set
        End Property

        ''' <summary>配管口径</summary>
        Public Property DiameterUnit() As DiameterUnits
            Get
                Return Me._diameterUnit
            End Get
            Set(ByVal value As DiameterUnits)
                Me._diameterUnit = value
            End Set
        End Property
        ''' <summary>重さ</summary>
        Public Property GravityUnit() As GravityUnits
            Get
                ' Reads the field without Me., which refers to the same field as the setter uses.
                Return _gravityUnit
            End Get
            Set(ByVal value As GravityUnits)
                Me._gravityUnit = value
            End Set
        End Property
        ''' <summary>能力</summary>
        Public Property CapacityUnit() As CapacityUnits
            Get
                Return Me._capacityUnit
            End Get
            Set(ByVal value As CapacityUnits)
                Me._capacityUnit = value
            End Set
        End Property
        ''' <summary>熱量</summary>
        Public Property CaloricUnit() As CaloricUnits
            Get
                Return Me._caloricUnit
            End Get
            Set(ByVal value As CaloricUnits)
                Me._caloricUnit = value
            End Set
        End Property
        ''' <summary>長さ</summary>
        Public Property LengthUnit() As LengthUnits
            Get
                Return Me._lengthUnit
            End Get
            Set(ByVal value As LengthUnits)
                Me._lengthUnit = value
            End Set
        End Property
        ''' <summary>消費電力</summary>
        Public Property PowerUnit() As PowerUnits
            Get
                Return Me._powerUnit
            End Get
            Set(ByVal value As PowerUnits)
                Me._powerUnit = value
            End Set
        End Property
        ''' <summary>運転開始日</summary>
        Public Property StartOfDay() As StartOfDays
            Get
                Return Me._startOfDay
            End Get
            Set(ByVal value As StartOfDays)
                Me._startOfDay = value
            End Set
        End Property
        ''' <summary>
        ''' 初期化を行う。
        ''' </summary>
        ''' <remarks>従来の初期値を設定する。</remarks>
        Public Sub New()
            MyBase.New()
            ' Read once, when the object is built, from the calling thread's culture at that
            ' moment. A later culture change does not update an instance that already exists.
            Me._currencyUnit = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
            ' Starts at one digit after the decimal point.
            Me._decimalDigit = 1
        End Sub
        ''' <summary>
        ''' クローンを作成します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As ViewOptionEntity
            ' Every field is an enum, an Int32 or a String, and String is immutable. A copy
            ' sharing these values therefore cannot have them changed through the original.
            Return ShallowClone()
        End Function

    End Class
End Namespace
