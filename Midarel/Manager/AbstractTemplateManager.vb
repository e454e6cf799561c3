' Defines a base for template-driven managers. It holds a template collection filled by one of the
' `Load` overloads and gives subclasses two helpers. `ConvertValue` turns a string into a typed
' value from a type name. `ManufactureValue` transforms a string by a named operation, which can
' be run forward or in reverse. `Load` must be called before `Templates` is read, because the
' field stays Nothing until then.
Namespace Manager

    Public MustInherit Class AbstractTemplateManager

#Region "プロパティ"

        Private _templates As Entity.TemplateCollection

        ''' <summary>
        ''' Nothing until one of the Load overloads has run. Each later Load call replaces the whole
        ''' collection.
        ''' </summary>
        Protected ReadOnly Property Templates() As Entity.TemplateCollection
            Get
                Return _templates
            End Get
        End Property

#End Region

#Region "メソッド"

#Region "コンストラクタ"

        Protected Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "public"

        ''' <summary>
        ''' Each overload builds a fresh TemplateManager and stores whatever its matching Load
        ''' returns, discarding any previous templates.
        ''' </summary>
        Public Sub Load()
            Dim manager As New TemplateManager
            Me._templates = manager.Load()
        End Sub

        Public Sub Load(ByVal path As String)
            Dim manager As New TemplateManager
            Me._templates = manager.Load(path)
        End Sub

        Public Sub Load(ByVal systemType As SystemTypes)
            Dim manager As New TemplateManager
            Me._templates = manager.Load(systemType)
        End Sub

#End Region

#Region "protected"

        ''' <summary>
        ''' Accepts a combined spec such as "integer,hex", which is split into type "integer" and
        ''' condition "hex". Parts after the second comma are ignored. Without a comma the condition
        ''' is the empty string.
        ''' </summary>
        Protected Function ConvertValue(ByVal parameter As String, ByVal type As String) As Object
            Dim condition As String = String.Empty
            If (type.IndexOf(","c) >= 0) Then
                Dim parameters() As String = type.Split(","c)
                type = parameters(0)
                condition = parameters(1)
            End If
            Return ConvertValue(parameter, type, condition)
        End Function

        ''' <summary>
        ''' Failed TryParse calls leave the type's default rather than throwing: False, 0, or Date's
        ''' default value. For example, "abc" with "integer" yields 0. The condition is consulted
        ''' only for "integer", where "hex" routes through HexStringToInteger.
        ''' </summary>
        Protected Function ConvertValue(ByVal parameter As String, ByVal type As String, ByVal condition As String) As Object
            Dim value As Object = Nothing

            Select Case type.ToLowerInvariant
                Case "boolean"
                    Dim v As Boolean = False
                    Boolean.TryParse(parameter, v)
                    value = v
                Case "integer"
                    If condition.ToLower.Equals("hex") Then
                        value = PSC.Framework.Util.NumberUtils.HexStringToInteger(parameter)
                    Else
                        Dim v As Integer = 0
                        Integer.TryParse(parameter, v)
                        value = v
                    End If
                Case "long"
                    Dim v As Long = 0
                    Long.TryParse(parameter, v)
                    value = v
                Case "single"
                    Dim v As Single = 0
                    Single.TryParse(parameter, v)
                    value = v
                Case "double"
                    Dim v As Double = 0
                    Double.TryParse(parameter, v)
                    value = v
                Case "datetime"
                    Dim v As Date = Nothing
                    Date.TryParse(parameter, v)
                    value = v
                Case "string"
                    value = parameter
                Case Else
                    ' Any other name is resolved as a .NET type name. GetType with True throws if
                    ' the name cannot be found, and ChangeType throws if the string cannot
                    ' convert.
                    Dim v As System.Type = System.Type.GetType(type, True)
                    value = System.Convert.ChangeType(parameter, v)
            End Select

            Return value

        End Function

        ''' <summary>
        ''' Arithmetic keys parse both operands with Double.Parse, so non-numeric input throws. The
        ''' Double result becomes the returned String. The reverse flag undoes the forward
        ''' operation. For example, "mul" with source "10" and subValue "4" gives 40 forward and 2.5
        ''' in reverse. Keys other than the arithmetic ones ignore reverse=True and return the
        ''' source unchanged.
        ''' </summary>
        Protected Function ManufactureValue(ByVal key As String, ByVal source As String, ByVal subValue As IList(Of String), ByVal reverse As Boolean) As String
            Dim index As Integer

            Select Case key.ToLower
                Case "add"
                    If (reverse = False) Then
                        Return Double.Parse(source) + Double.Parse(subValue(0))
                    Else
                        Return Double.Parse(source) - Double.Parse(subValue(0))
                    End If

                Case "sub"
                    If (reverse = False) Then
                        Return Double.Parse(source) - Double.Parse(subValue(0))
                    Else
                        Return Double.Parse(source) + Double.Parse(subValue(0))
                    End If

                Case "mul"
                    If (reverse = False) Then
                        Return Double.Parse(source) * Double.Parse(subValue(0))
                    Else
                        Return Double.Parse(source) / Double.Parse(subValue(0))
                    End If

                Case "div"
                    If (reverse = False) Then
                        Return Double.Parse(source) / Double.Parse(subValue(0))
                    Else
                        Return Double.Parse(source) * Double.Parse(subValue(0))
                    End If

                ' If the source parses as a date, subValue(0) is a date format string. Otherwise
                ' it is used as a composite format with the source as {0}, so "{0}円" turns "5"
                ' into "5円".
                Case "format"
                    If (reverse = False) Then
                        Dim value As Date
                        If (Date.TryParse(source, value)) Then
                            Return Date.Parse(source).ToString(subValue(0))
                        Else
                            Return String.Format(subValue(0), source)
                        End If
                    End If

                Case "select"
                    If (Not reverse) Then
                        If (Not String.IsNullOrEmpty(source)) Then
                            ' With a list of "A","B", source "1" gives "B". Non-numeric,
                            ' negative or too-large indexes keep the source.
                            If (Integer.TryParse(source, index)) Then
                                If (index >= 0 AndAlso index < subValue.Count) Then
                                    Return subValue(index)
                                End If
                            End If
                        End If
                    End If

                ' Truncates to the limit in subValue(0). For example, "ABCDE" with "3" gives
                ' "ABC". A source already within the limit falls through unchanged.
                Case "length"
                    If (Not reverse) Then
                        If (source.Length > Integer.Parse(subValue(0))) Then
                            Return source.Substring(0, Integer.Parse(subValue(0)))
                        End If
                    End If

                ' Replaces the source with subValue(1) only when it exactly equals subValue(0);
                ' otherwise the source is kept.
                Case "nullable"
                    If (Not reverse) Then
                        If (String.Equals(source, subValue(0))) Then
                            Return subValue(1)
                        End If
                    End If

                ' An unrecognised key throws instead of passing the value through.
                Case Else
                    Throw New ArgumentOutOfRangeException

            End Select

            Return source
        End Function

        <Obsolete("古いメソッドです。ManufactureValue メソッドを使用してください。")> _
        Protected Sub ManufactureParameter(ByVal key As String, ByRef value As String, ByVal subValue As List(Of String), ByVal reverse As Boolean)
            ' Writes the transformed result back through the ByRef argument.
            value = ManufactureValue(key, value, subValue, reverse)
        End Sub

#End Region

#End Region

    End Class

End Namespace
