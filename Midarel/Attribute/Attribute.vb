' Declares two metadata attributes whose values are fixed at construction and exposed only through
' read-only properties. InvokeAttribute can be applied only to methods and carries one identifier
' string. SectionAttribute can be applied only to properties and carries a section key, an array
' flag and a start index. Neither constructor checks its arguments, so Nothing or an empty string
' is stored as given.
Namespace Attribute

    ''' <summary>
    ''' 用於延遲調用附加(方法)
    ''' </summary>
    <AttributeUsage(AttributeTargets.Method)> Public Class InvokeAttribute
        Inherits System.Attribute

        ''' <summary>
        ''' Set only by the constructor, so the identifier cannot change once the attribute is read.
        ''' </summary>
        Private _identifier As String
        ''' <summary>
        ''' 標識符
        ''' </summary>
        Public ReadOnly Property Identifier() As String
            Get
                Return _identifier
            End Get
        End Property

        ''' <summary>
        ''' 初始化用於控制調用的唯一標識符實例
        ''' </summary>
        ''' <param name="identifier">唯一標識符</param>
        Public Sub New(ByVal identifier As String)
            _identifier = identifier
        End Sub
    End Class

    ''' <summary>
    ''' 用於配置段(如XML配置字串)附加(屬性)
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)> Public Class SectionAttribute
        Inherits System.Attribute

        Private _section As String
        Private _isArray As Boolean
        Private _startIndex As Integer

        ''' <summary>
        ''' 鍵
        ''' </summary>
        Public ReadOnly Property Section() As String
            Get
                Return _section
            End Get
        End Property

        ''' <summary>
        ''' 是否為數組
        ''' </summary>
        Public ReadOnly Property IsArray() As Boolean
            Get
                Return _isArray
            End Get
        End Property

        ''' <summary>
        ''' 起始索引
        ''' </summary>
        Public ReadOnly Property StartIndex() As Integer
            Get
                Return _startIndex
            End Get
        End Property

        ''' <summary>
        ''' 配置元素
        ''' </summary>
        Public Sub New(ByVal section As String)
            ' The one-argument form chains to the full constructor, so a plain section is a
            ' non-array with start index 0.
            Me.New(section, False, 0)
        End Sub

        Public Sub New(ByVal section As String, ByVal isArray As Boolean, ByVal startIndex As Integer)
            _section = section
            _isArray = isArray
            _startIndex = startIndex
        End Sub
    End Class

End Namespace
