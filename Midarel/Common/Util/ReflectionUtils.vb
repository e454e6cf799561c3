Imports PSC.Framework.Util

Namespace Common.Util
    ''' <summary>
    ''' 反射 Reflection 工具
    ''' </summary>
    Public Class ReflectionUtils

        ''' <summary>
        ''' 批量注入數據
        ''' </summary>
        ''' <param name="name">類名</param>
        ''' <param name="value">實例</param>
        ''' <param name="parameters">參數</param>
        Public Shared Function InvokeMethod(ByVal name As String, ByVal value As Object,
                                            ByVal parameters() As Object) As Object
            ' Forwards to the framework unchanged: the member name first, then the target
            ' instance, then the arguments.
            Return PSC.Framework.Util.ReflectionUtils.InvokeMethod(name, value, parameters)
        End Function

        ''' <summary>
        ''' 批量讀取數據
        ''' </summary>
        ''' <param name="name">屬性名</param>
        ''' <param name="value">類實例</param>
        Public Shared Function GetPropertyValue(ByVal name As String, ByVal value As Object) As Object
            ' Forwards to the framework; the property name comes before the instance, as in
            ' InvokeMethod.
            Return PSC.Framework.Util.ReflectionUtils.GetPropertyValue(name, value)
        End Function
    End Class
End Namespace
