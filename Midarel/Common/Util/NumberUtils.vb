' Clamps a value into a range for Integer, Single, Double and Decimal, and every overload uses the
' same two strict comparisons in the same order. Because this is a Module, its functions can be
' called without qualifying them by NumberUtils.
Namespace Common.Util

    ''' <summary>
    ''' 數字工具類別
    ''' </summary>
    Public Module NumberUtils

        ''' <summary>
        ''' 指定的值約束在一個范圍內
        ''' </summary>
        ''' <param name="value">值</param>
        ''' <param name="minimum">最小值</param>
        ''' <param name="maximum">最大值</param>
        Public Function Saturate(ByVal value As Integer, _
        ByVal minimum As Integer, _
        ByVal maximum As Int32) As Int32
            ' The maximum is tested first, so when minimum exceeds maximum the result depends on
            ' the value. For minimum 10 and maximum 5, a value of 7 gives 5 and a value of 3 gives
            ' 10.
            If value > maximum Then
                Return maximum
            ElseIf value < minimum Then
                Return minimum
            Else
                ' A value equal to a bound fails both strict tests and is returned as is.
                Return value
            End If
        End Function

        ''' <summary>
        ''' 指定的值約束在一個范圍內
        ''' </summary>
        ''' <param name="value">值</param>
        ''' <param name="minimum">最小值</param>
        ''' <param name="maximum">最大值</param>
        Public Function Saturate(ByVal value As Single, _
        ByVal minimum As Single, _
        ByVal maximum As Single) As Single
            ' Every comparison with NaN is false, so a NaN value comes back unchanged and a NaN
            ' bound is never returned. The Double overload behaves the same way.
            If value > maximum Then
                Return maximum
            ElseIf value < minimum Then
                Return minimum
            Else
                Return value
            End If
        End Function

        ''' <summary>
        ''' 指定的值約束在一個范圍內
        ''' </summary>
        ''' <param name="value">值</param>
        ''' <param name="minimum">最小值</param>
        ''' <param name="maximum">最大值</param>
        Public Function Saturate(ByVal value As Double, _
        ByVal minimum As Double, _
        ByVal maximum As Double) As Double
            If value > maximum Then
                Return maximum
            ElseIf value < minimum Then
                Return minimum
            Else
                Return value
            End If
        End Function

        ''' <summary>
        ''' 指定的值約束在一個范圍內
        ''' </summary>
        ''' <param name="value">值</param>
        ''' <param name="minimum">最小值</param>
        ''' <param name="maximum">最大值</param>
        Public Function Saturate(ByVal value As Decimal, _
        ByVal minimum As Decimal, _
        ByVal maximum As Decimal) As Decimal
            ' Decimal has no NaN, so only the ordering rule of the Integer overload applies here.
            If value > maximum Then
                Return maximum
            ElseIf value < minimum Then
                Return minimum
            Else
                Return value
            End If
        End Function
    End Module
End Namespace
