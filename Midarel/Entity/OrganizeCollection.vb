Option Explicit On
Option Strict On

Imports System.Xml.Serialization

Namespace Entity
	''' <summary>实体集合-组织机构</summary>
	Public Class OrganizeCollection

		Private _items As List(Of OrganizeEntity)

		Public Sub New()
			' Created here so Items is never Nothing.
			_items = New List(Of OrganizeEntity)()
		End Sub

		''' <summary>
		''' XmlSerializer fills this read-only list by adding to it; the attribute names each
		''' serialized element OrganizeEntity.
		''' </summary>
		<XmlArrayItem(GetType(OrganizeEntity))>
		Public ReadOnly Property Items As List(Of OrganizeEntity)
			Get
				Return _items
			End Get
		End Property

	End Class
End Namespace
