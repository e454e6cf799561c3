Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' 書式エンティティ
    ''' </summary>
    ''' <remarks>
    ''' One entry of a template: an area, a key within it, a type and a value. Key "-1" is the
    ''' entry for the area as a whole (a line format, or a column count in SubValue(0)); keys
    ''' "0", "1", ... map the columns of a line to property names. See TemplateEntity for a sample.
    ''' </remarks>
    Public Class FormatEntity
        Implements IComparable(Of FormatEntity)

#Region "フィールド"

        Private _area As FormatAreas = FormatAreas.None
        Private _key As String = "-1"
        Private _type As String = String.Empty
        Private _value As String = String.Empty
        Private _subValue As New List(Of String)

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' 書式区域
        ''' </summary>
        <XmlAttribute()> _
        Public Property Area() As FormatAreas
            Get
                Return Me._area
            End Get
            Set(ByVal value As FormatAreas)
                Me._area = value
            End Set
        End Property

        ''' <summary>
        ''' キー ("-1" for the whole area, else the column index)
        ''' </summary>
        <DefaultValue("-1"), XmlAttribute()> _
        Public Property Key() As String
            Get
                Return Me._key
            End Get
            Set(ByVal value As String)
                Me._key = value
            End Set
        End Property

        ''' <summary>
        ''' 型名 (as AbstractTemplateManager.ConvertValue reads it: "integer", "string", "integer,hex", ...)
        ''' </summary>
        <DefaultValue(""), XmlAttribute()> _
        Public Property Type() As String
            Get
                Return Me._type
            End Get
            Set(ByVal value As String)
                Me._type = value
            End Set
        End Property

        ''' <summary>
        ''' 値 (a format string, or a property name optionally followed by ",operation")
        ''' </summary>
        Public Property Value() As String
            Get
                Return Me._value
            End Get
            Set(ByVal value As String)
                Me._value = value
            End Set
        End Property

        ''' <summary>
        ''' 副値 (the operands of the operation named in Value, or the area's column count)
        ''' </summary>
        ''' <remarks>There is no setter, so XmlSerializer adds the Item elements to this list.</remarks>
        <XmlArrayItem("Item", GetType(String))> _
        Public ReadOnly Property SubValue() As List(Of String)
            Get
                Return Me._subValue
            End Get
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' Orders by Area, then by Key: numerically when both keys are numbers ("-1" before "0",
        ''' "2" before "10"), else ordinally.
        ''' </summary>
        Public Function CompareTo(ByVal other As FormatEntity) As Integer Implements IComparable(Of FormatEntity).CompareTo
            If other Is Nothing Then Return 1
            Dim result As Integer = Me._area.CompareTo(other.Area)
            If result <> 0 Then Return result
            Dim x, y As Integer
            If Integer.TryParse(Me._key, x) AndAlso Integer.TryParse(other.Key, y) Then
                Return x.CompareTo(y)
            End If
            Return String.CompareOrdinal(Me._key, other.Key)
        End Function

#End Region

    End Class

End Namespace
