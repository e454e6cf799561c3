' Extracts one numeric octet from a dotted IPv4-style string. A regex with four named groups is
' used, A for the first octet through D for the last.
Imports System.Text.RegularExpressions

Namespace Common.Util

    ''' <summary>
    ''' 提供部分處理IP位址的擴充方法
    ''' </summary>
    Public Class NetworkUtils

        ''' <summary>
        ''' 取得IP位址指定索引
        ''' </summary>
        ''' <param name="address">Ip位址</param>
        ''' <param name="index">索引(0-3)</param>
        Public Shared Function GetAddressPart( _
        ByVal address As String, ByVal index As Integer) As Integer

            Dim fieldName As String

            'A.B.C.D
            Dim pattern As String
            ' The pattern is not anchored, so the first matching run anywhere in address is used
            ' and surrounding text is ignored. Each group accepts one to three digits, so values
            ' up to 999 pass.
            pattern = "(?<A>\d{1,3}).(?<B>\d{1,3}).(?<C>\d{1,3}).(?<D>\d{1,3})"
            Dim r As Regex = New Regex(pattern)

            'A.B.C.D
            'A-D
            Dim match As Match = r.Match(address)
            If Not match.Success Then
                Throw New ArgumentException("address")
            End If

            '這部分作為擴展，採用串行方式
            fieldName = String.Empty
            Select Case index
                Case 3
                    fieldName = "A"
                Case 2
                    fieldName = "B"
                Case 1
                    fieldName = "C"
                Case 0
                    fieldName = "D"
            End Select
            ' match.Result expands the ${name} substitution to that group's captured digits, and
            ' Integer.Parse then converts them.
            Return Integer.Parse(match.Result(("${" + fieldName & "}")))
        End Function
    End Class
End Namespace
