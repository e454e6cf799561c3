' Describes one sort entry: a Name, an ObjectTypes value, parent table and key names, extra string
' values and an ascending or descending direction. All members are plain state with no validation,
' and ToString shows Name.
Imports PSC.Framework

Namespace Entity
Public Class OrderEntity
    Inherits AbstractEntity

    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this starts at the enum's zero value.
    ''' </summary>
    Private _objectType As ObjectTypes
    Public Property ObjectType() As ObjectTypes
        Get
            Return _objectType
        End Get
        Set(ByVal value As ObjectTypes)
            _objectType = value
        End Set
    End Property

    Private _parentTable As String = String.Empty
    Public Property ParentTable() As String
        Get
            Return _parentTable
        End Get
        Set(ByVal value As String)
            _parentTable = value
        End Set
    End Property

    ''' <summary>
    ''' ParentTable, ParentKeyField and JoinKeyField are independent strings; nothing here checks
    ''' that they are filled together.
    ''' </summary>
    Private _parentKeyField As String = String.Empty
    Public Property ParentKeyField() As String
        Get
            Return _parentKeyField
        End Get
        Set(ByVal value As String)
            _parentKeyField = value
        End Set
    End Property

    Private _joinKeyField As String = String.Empty
    Public Property JoinKeyField() As String
        Get
            Return _joinKeyField
        End Get
        Set(ByVal value As String)
            _joinKeyField = value
        End Set
    End Property

    ''' <summary>
    ''' The list is created once and has no setter, so callers and XmlSerializer add items to this
    ''' same instance; each item is written as a string element.
    ''' </summary>
    Private _subValue As New List(Of String)
    <Xml.Serialization.XmlArrayItem(GetType(String))> _
    Public ReadOnly Property SubValue() As List(Of String)
        Get
            Return _subValue
        End Get
    End Property

    ''' <summary>
    ''' The type is qualified with Midarel because, inside this class, SortDirection names the
    ''' property.
    ''' </summary>
    Private _sortDirection As SortDirection = Midarel.SortDirection.Ascending
    Public Property SortDirection() As SortDirection
        Get
            Return _sortDirection
        End Get
        Set(ByVal value As SortDirection)
            _sortDirection = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns Name so the entry reads by name in list controls and the debugger.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function

End Class

End Namespace
