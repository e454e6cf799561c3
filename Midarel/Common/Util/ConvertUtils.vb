' Converts lengths, masses and pressures by scaling through a base unit (meter, kilogram, pascal),
' and converts temperatures with offset formulas. Each table-driven converter keeps two lazily
' built lists indexed by enum value. One factor takes the source unit to the base unit and the
' other takes the base unit to the destination. The ToXxx wrappers fix the destination unit, and
' their one-argument forms assume a default source. The order of every factor list must match the
' order of its enum's members.
Namespace Common.Util

    ''' <summary>
    ''' 提供溫度, 長度, 壓力, 質量單位轉換.
    ''' </summary>
    Public Class ConvertUtils
        ''' <summary>
        ''' Member order matters: ConvertLength indexes its factor lists by these values, Meter = 0
        ''' through Syaku = 7. A new unit must be appended here and in both factor arrays at the
        ''' same position.
        ''' </summary>
        Public Enum LengthUnits
            ''' <summary>
            ''' 米
            ''' </summary>
            Meter

            ''' <summary>
            ''' 英吋
            ''' </summary>
            Inch

            ''' <summary>
            ''' 英呎
            ''' </summary>
            Feet

            ''' <summary>
            ''' 碼
            ''' </summary>
            Yard

            ''' <summary>
            ''' 鏈
            ''' </summary>
            Chain

            ''' <summary>
            ''' 英里
            ''' </summary>
            Mile

            ''' <summary>
            ''' 海里
            ''' </summary>
            Kairi

            ''' <summary>
            ''' 尺
            ''' </summary>
            Syaku
        End Enum

        ''' <summary>
        ''' 質量單位
        ''' </summary>
        Public Enum MassUnits
            ''' <summary>
            ''' 公斤
            ''' </summary>
            Kilogram
            ''' <summary>
            ''' Tonne = 1 through Pound = 4 follow Kilogram = 0. ConvertMass uses these values as
            ''' list indexes, so their order must match its two factor arrays.
            ''' </summary>
            Tonne
            Grain
            Ounce
            Pound
        End Enum

        ''' <summary>
        ''' 壓力單位
        ''' </summary>
        Public Enum PressureUnits
            ''' <summary>
            ''' 帕斯卡
            ''' </summary>
            Pascal
            ''' <summary>
            ''' Psi = 1 through MPa = 6 follow Pascal = 0. ConvertPressure indexes its factor arrays
            ''' by these values, so reordering members silently changes conversions.
            ''' </summary>
            Psi
            Atm
            Bar
            Torr
            At
            MPa
        End Enum

        ''' <summary>
        ''' 表示溫度單位
        ''' </summary>
        Public Enum TemperatureUnits
            ''' <summary>
            ''' ConvertTemperature switches on these members by name, so their numeric values do not
            ''' matter. A new member without its own cases there would come back unchanged.
            ''' </summary>
            Celsius 'C 攝氏
            Fahrenheit 'F 華氏
            Kelvin 'K 開氏
            Rankine '蘭金
        End Enum

        ''' <summary>
        ''' 轉換長度
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">轉換的來源單位</param>
        ''' <param name="destinationUnit">轉換的目的單位</param>
        Public Shared Function ConvertLength(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits, _
        ByVal destinationUnit As LengthUnits) As Double
            ' Static locals keep the lists across calls, and each list is built on the first call
            ' only. This list holds how many meters one source unit is, e.g. 0.3048 for Feet.
            Static lower As List(Of Double) = Nothing
            If lower Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       0.0254, _
                                       0.3048, _
                                       0.9144, _
                                       20.1168, _
                                       1609.344, _
                                       1852.0, _
                                       0.3030303}
                lower = New List(Of Double)(ary)
            End If
            ' These are destination units per meter, e.g. 39.37 inches, each rounded separately
            ' from the list above. Converting a unit to itself is therefore not exactly 1 except
            ' for Meter: 1 inch to inch gives 0.0254 × 39.37 = 0.999998.
            Static upper As List(Of Double) = Nothing
            If upper Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       39.37, _
                                       3.28084, _
                                       1.09361, _
                                       0.04971, _
                                       0.000621, _
                                       0.000539, _
                                       3.3}
                upper = New List(Of Double)(ary)
            End If
            ' Two scalings happen in one expression: value to meters, then meters to the
            ' destination. Example: 2 feet to inches is 2 × 0.3048 × 39.37 ≈ 23.99995. An enum
            ' value outside the list range makes List.Item throw ArgumentOutOfRangeException.
            Return value * lower.Item(sourceUnit) * upper.Item(destinationUnit)
        End Function

        ''' <summary>
        ''' 米
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">轉換的來源單位</param>
        Public Shared Function ToMeter(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 英吋
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToInch(ByVal value As Double) As Double
            ' The one-argument length overloads in this class take value as meters. Here 1 meter
            ' gives 1 × 1.0 × 39.37 = 39.37 inches.
            Return ToInch(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 英吋
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToInch(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Inch)
        End Function

        ''' <summary>
        ''' 英呎
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToFeet(ByVal value As Double) As Double
            Return ToFeet(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 英呎
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToFeet(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Feet)
        End Function

        ''' <summary>
        ''' 碼
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToYard(ByVal value As Double) As Double
            Return ToYard(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 碼
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToYard(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Yard)
        End Function

        ''' <summary>
        ''' 鏈
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToChain(ByVal value As Double) As Double
            ' A chain is taken as 20.1168 m with reciprocal 0.04971, so 100 m gives about 4.971
            ' chains.
            Return ToChain(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 鏈
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToChain(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Chain)
        End Function

        ''' <summary>
        ''' 英哩
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToMile(ByVal value As Double) As Double
            Return ToMile(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 英哩
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToMile(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Mile)
        End Function

        ''' <summary>
        ''' 海里
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToKairi(ByVal value As Double) As Double
            ' The kairi reciprocal is rounded to three significant digits, so 1852 m gives 1852 ×
            ' 0.000539 ≈ 0.998 rather than exactly 1.
            Return ToKairi(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 海里
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToKairi(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Kairi)
        End Function

        ''' <summary>
        ''' 尺
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        Public Shared Function ToSyaku(ByVal value As Double) As Double
            ' One syaku is taken as 0.3030303 m with reciprocal 3.3, so 1 m gives 3.3 syaku.
            Return ToSyaku(value, LengthUnits.Meter)
        End Function

        ''' <summary>
        ''' 尺
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">來源型態</param>
        Public Shared Function ToSyaku(ByVal value As Double, _
        ByVal sourceUnit As LengthUnits) As Double
            Return ConvertLength(value, sourceUnit, LengthUnits.Syaku)
        End Function

        ''' <summary>
        ''' 壓力值
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceUnit">要轉換的單位格式</param>
        ''' <param name="destinationunit">轉換後的單位格式</param>
        Public Shared Function ConvertPressure(ByVal value As Double, _
        ByVal sourceUnit As PressureUnits, _
        ByVal destinationunit As PressureUnits) As Double
            ' Pascals per one source unit, in PressureUnits order: Pa, psi, atm, bar, torr, at,
            ' MPa.
            Static lower As List(Of Double) = Nothing
            If lower Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       6895.0, _
                                       101325.0, _
                                       100000.0, _
                                       133.32, _
                                       98066.5, _
                                       1000000.0}
                lower = New List(Of Double)(ary)
            End If
            ' Destination units per pascal, e.g. 0.00001 bar; these are rounded values, not exact
            ' reciprocals of the list above.
            Static upper As List(Of Double) = Nothing
            If upper Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       0.00014504, _
                                       9.8693E-06, _
                                       0.00001, _
                                       7.5006199999999995E-03, _
                                       0.000010197, _
                                       0.000001}
                upper = New List(Of Double)(ary)
            End If
            ' This uses the same two-step scaling as ConvertLength, through pascals. Example: 2
            ' bar to psi is 2 × 100000 × 0.00014504 = 29.008.
            Return value * lower.Item(sourceUnit) * upper.Item(destinationunit)
        End Function

        ''' <summary>
        ''' 壓力值(帕斯卡)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToPascal(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(磅-力/平方英吋)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToPsi(ByVal value As Double) As Double
            ' The one-argument pressure overloads take value as pascals. Here 6895 Pa gives 6895 ×
            ' 0.00014504 ≈ 1.00005 psi.
            Return ToPsi(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(磅-力/平方英吋)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToPsi(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.Psi)
        End Function

        ''' <summary>
        ''' 壓力值(公制大氣壓)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToAtm(ByVal value As Double) As Double
            ' Example: 101325 Pa gives 101325 × 9.8693E-06 ≈ 1.000007 atm.
            Return ToAtm(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(公制大氣壓)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToAtm(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.Atm)
        End Function

        ''' <summary>
        ''' 壓力值(巴)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToBar(ByVal value As Double) As Double
            Return ToBar(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(巴)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToBar(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.Bar)
        End Function

        ''' <summary>
        ''' 壓力值(托爾)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToTorr(ByVal value As Double) As Double
            Return ToTorr(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(托爾)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToTorr(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.Torr)
        End Function

        ''' <summary>
        ''' 壓力值(工程大氣壓)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToAt(ByVal value As Double) As Double
            Return ToAt(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(工程大氣壓)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToAt(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.At)
        End Function

        ''' <summary>
        ''' 壓力值(兆帕)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToMPa(ByVal value As Double) As Double
            Return ToMPa(value, PressureUnits.Pascal)
        End Function

        ''' <summary>
        ''' 壓力值(兆帕)
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位格式</param>
        Public Shared Function ToMPa(ByVal value As Double, _
        ByVal sourceType As PressureUnits) As Double
            Return ConvertPressure(value, sourceType, PressureUnits.MPa)
        End Function

        ''' <summary>
        ''' 轉換溫度單位
        ''' </summary>
        ''' <param name="value">要轉換的值</param>
        ''' <param name="sourceUnit">轉換的來源單位</param>
        ''' <param name="destinationUnit">轉換的目的單位</param>
        Public Shared Function ConvertTemperature(ByVal value As Double _
        , ByVal sourceUnit As TemperatureUnits _
        , ByVal destinationUnit As TemperatureUnits) As Double
            ' Assigning value here first means any unhandled pair, including the same source and
            ' destination, returns value unchanged.
            ConvertTemperature = value

            Select Case sourceUnit
                Case TemperatureUnits.Celsius
                    Select Case destinationUnit
                        Case TemperatureUnits.Fahrenheit
                            ' In VB, / is floating-point division, so 9 / 5 is 1.8 and not an
                            ' integer 1. Example: 100 °C gives 212 °F.
                            ConvertTemperature = 9 / 5 * value + 32
                        Case TemperatureUnits.Kelvin
                            ConvertTemperature = value + 273.15
                        Case TemperatureUnits.Rankine
                            ' Celsius to Rankine goes through Fahrenheit: 100 °C → 212 °F → 212 +
                            ' 459.67 = 671.67 °R.
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit) _
                            , TemperatureUnits.Fahrenheit, TemperatureUnits.Rankine)
                    End Select
                Case TemperatureUnits.Fahrenheit
                    Select Case destinationUnit
                        Case TemperatureUnits.Celsius
                            ConvertTemperature = 5 / 9 * (value - 32)

                        Case TemperatureUnits.Kelvin
                            ' Fahrenheit to Kelvin goes through Celsius: 212 °F → 100 °C → 373.15
                            ' K.
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Fahrenheit, TemperatureUnits.Celsius) _
                            , TemperatureUnits.Celsius, TemperatureUnits.Kelvin)

                        Case TemperatureUnits.Rankine
                            ConvertTemperature = value + 459.67
                    End Select
                Case TemperatureUnits.Kelvin
                    Select Case destinationUnit
                        Case TemperatureUnits.Celsius
                            ConvertTemperature = value - 273.15

                        Case TemperatureUnits.Fahrenheit
                            ' Example: 300 K → 26.85 °C → 1.8 × 26.85 + 32 = 80.33 °F.
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Kelvin, TemperatureUnits.Celsius) _
                            , TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit)

                        Case TemperatureUnits.Rankine
                            ' This uses two levels of recursion: Kelvin to Celsius here, then
                            ' Celsius to Rankine, which itself goes via Fahrenheit. Example: 300 K
                            ' → 26.85 °C → 80.33 °F → 540 °R.
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Kelvin, TemperatureUnits.Celsius) _
                            , TemperatureUnits.Celsius, TemperatureUnits.Rankine)
                    End Select
                Case TemperatureUnits.Rankine
                    Select Case destinationUnit
                        Case TemperatureUnits.Celsius
                            ' Rankine to Celsius or Kelvin first subtracts 459.67 to reach
                            ' Fahrenheit, then reuses the Fahrenheit cases.
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Rankine, TemperatureUnits.Fahrenheit) _
                            , TemperatureUnits.Fahrenheit, TemperatureUnits.Celsius)

                        Case TemperatureUnits.Fahrenheit
                            ConvertTemperature = value - 459.67

                        Case TemperatureUnits.Kelvin
                            ConvertTemperature = ConvertTemperature( _
                            ConvertTemperature(value, TemperatureUnits.Rankine, TemperatureUnits.Fahrenheit) _
                            , TemperatureUnits.Fahrenheit, TemperatureUnits.Kelvin)

                    End Select
            End Select

        End Function

        ''' <summary>
        ''' 轉換華氏溫度單位「F」為攝氏溫度單位「C」
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToCelsius(ByVal value As Double) As Double
            ' Unlike the length and pressure wrappers, the one-argument temperature wrappers
            ' default to a named scale. Fahrenheit is the source here, so 212 gives 100.
            Return ToCelsius(value, TemperatureUnits.Fahrenheit)
        End Function

        ''' <summary>
        ''' 轉換成攝氏溫度單位「C」
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位型態</param>
        Public Shared Function ToCelsius(ByVal value As Double, _
        ByVal sourceType As TemperatureUnits) As Double
            Return ConvertTemperature(value, sourceType, TemperatureUnits.Celsius)
        End Function

        ''' <summary>
        ''' 轉換成華氏溫度單位「F」
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        Public Shared Function ToFahrenheit(ByVal value As Double) As Double
            ' The source defaults to Celsius, so 100 gives 212.
            Return ToFahrenheit(value, TemperatureUnits.Celsius)
        End Function

        ''' <summary>
        ''' 轉換成華氏溫度單位「F」
        ''' </summary>
        ''' <param name="value">要轉換的數值</param>
        ''' <param name="sourceType">要轉換的單位型態</param>
        Public Shared Function ToFahrenheit(ByVal value As Double, _
        ByVal sourceType As TemperatureUnits) As Double
            Return ConvertTemperature(value, sourceType, TemperatureUnits.Fahrenheit)
        End Function

        ''' <summary>
        ''' 質量值
        ''' </summary>
        ''' <param name="value">欲轉換的値</param>
        ''' <param name="sourceUnit">要轉換的來源單位</param>
        ''' <param name="destinationUnit">要轉換成的目的單位</param>
        Public Shared Function ConvertMass(ByVal value As Double, _
        ByVal sourceUnit As MassUnits, _
        ByVal destinationUnit As MassUnits) As Double
            ' Kilograms per one source unit, in MassUnits order; one grain is taken as
            ' 0.00006479891 kg.
            Static lower As List(Of Double) = Nothing
            If lower Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       1000.0, _
                                       0.00006479891000000001, _
                                       0.028349, _
                                       0.453592}

                lower = New List(Of Double)(ary)
            End If
            ' Destination units per kilogram; these are rounded values, not exact reciprocals of
            ' the list above.
            Static upper As List(Of Double) = Nothing
            If upper Is Nothing Then
                Dim ary() As Double = {1.0, _
                                       0.001, _
                                       15432.0, _
                                       35.274, _
                                       2.20462}

                upper = New List(Of Double)(ary)
            End If
            ' Example: 1 pound to ounces is 1 × 0.453592 × 35.274 ≈ 16.000004.
            Return value * lower.Item(sourceUnit) * upper.Item(destinationUnit)
        End Function
    End Class

End Namespace
