' A Template file (app setting "Template") is a TemplateCollection; each Template entry describes
' one file layout. Sample entry for a name DEF file ("001,1F" per line):
'
'   <Template Name="Floor" FileName="FLOOR_NAME.DEF" Charset="shift_jis" LineComment="#" Separator=",">
'     <Items>
'       <Format Area="Total"><Value>#FLOOR&#xD;&#xA;</Value></Format>
'       <Format Area="Data">
'         <Value>{0},{1}&#xD;&#xA;</Value>
'         <SubValue><Item>2</Item></SubValue>
'       </Format>
'       <Format Area="Unit" Key="0" Type="integer"><Value>No</Value></Format>
'       <Format Area="Unit" Key="1" Type="string"><Value>Name</Value></Format>
'     </Items>
'   </Template>
'
' Area is a FormatAreas name. A Format without Key is the area's whole entry (Key "-1"): for
' Data/Block/Message its Value is the line format and SubValue(0) the column count a line must
' have; Unit/Field/Application entries keyed "0", "1", ... name the property that column N
' fills (Value "Name,operation" adds an AbstractTemplateManager.ManufactureValue operation whose
' operands are the SubValue items). FileName may list alternatives separated by ';'. Line breaks
' inside a Value are written as &#xD;&#xA;, a tab Separator as &#9;.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' テンプレートエンティティ
    ''' </summary>
    Public Class TemplateEntity

#Region "フィールド"

        Private _name As String = String.Empty
        Private _fileName As String = String.Empty
        Private _charset As String = "utf-8"
        ''' <summary>
        ''' No initializer: a template without LineComment fails on its first line instead of
        ''' taking every line for a comment ("".StartsWith is always True).
        ''' </summary>
        Private _lineComment As String
        Private _separator As String = ","
        Private _items As New FormatCollection

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' テンプレート名 (the name TemplateCollection.GetTemplate looks up)
        ''' </summary>
        <XmlAttribute()> _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        ''' <summary>
        ''' ファイル名
        ''' </summary>
        <XmlAttribute()> _
        Public Property FileName() As String
            Get
                Return Me._fileName
            End Get
            Set(ByVal value As String)
                Me._fileName = value
            End Set
        End Property

        ''' <summary>
        ''' 文字コード
        ''' </summary>
        <DefaultValue("utf-8"), XmlAttribute()> _
        Public Property Charset() As String
            Get
                Return Me._charset
            End Get
            Set(ByVal value As String)
                Me._charset = value
            End Set
        End Property

        ''' <summary>
        ''' 文字コード
        ''' </summary>
        ''' <remarks>Worked out from Charset on every call, like BmsEntity.Encoding.</remarks>
        <XmlIgnore()> _
        Public ReadOnly Property Encoding() As System.Text.Encoding
            Get
                Return System.Text.Encoding.GetEncoding(Me._charset)
            End Get
        End Property

        ''' <summary>
        ''' コメント行の先頭文字列
        ''' </summary>
        <XmlAttribute()> _
        Public Property LineComment() As String
            Get
                Return Me._lineComment
            End Get
            Set(ByVal value As String)
                Me._lineComment = value
            End Set
        End Property

        ''' <summary>
        ''' 区切り文字
        ''' </summary>
        <DefaultValue(","), XmlAttribute()> _
        Public Property Separator() As String
            Get
                Return Me._separator
            End Get
            Set(ByVal value As String)
                Me._separator = value
            End Set
        End Property

        ''' <summary>
        ''' 書式コレクション
        ''' </summary>
        ''' <remarks>There is no setter, so XmlSerializer adds the Format elements to this collection.</remarks>
        <XmlArrayItem("Format", GetType(FormatEntity))> _
        Public ReadOnly Property Items() As FormatCollection
            Get
                Return Me._items
            End Get
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' The whole-area entry (key "-1") of the area, or Nothing.
        ''' </summary>
        Public Function GetTemplate(ByVal area As FormatAreas) As FormatEntity
            Return Me._items.GetFormat(area)
        End Function

        ''' <summary>
        ''' The entry of the area with the key, or Nothing.
        ''' </summary>
        Public Function GetTemplate(ByVal area As FormatAreas, ByVal key As String) As FormatEntity
            Return Me._items.GetFormat(area, key)
        End Function

        ''' <summary>
        ''' The Value of the entry of the area with the key, or Nothing.
        ''' </summary>
        Public Function GetTemplateValue(ByVal area As FormatAreas, ByVal key As String) As String
            Return Me._items.GetFormatValue(area, key)
        End Function

#End Region

    End Class

End Namespace
