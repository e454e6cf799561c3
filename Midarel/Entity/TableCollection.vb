' Wraps a get-only list of TableEntity items, which XmlSerializer writes with each element named
' Table.
Imports System.Xml.Serialization

Namespace Entity
Public Class TableCollection

    Private _items As New List(Of TableEntity)
    <XmlArrayItem("Table", GetType(TableEntity))> _
    Public ReadOnly Property Items() As List(Of TableEntity)
        Get
            Return _items
        End Get
    End Property

End Class

End Namespace
