' Typed collection of servers that copies deeply: both the public Clone and the ICloneable
' implementation build a new collection holding each element's own Clone result, in the same
' order.
Option Explicit On
Option Strict On

Imports PSC.Framework
Imports PSC.Framework.Collections

Namespace Entity
	''' <summary>实体集合-服务器</summary>
	Public Class ServerCollection
		Inherits GenericCollection(Of ServerEntity)
		Implements ICloneable

		''' <summary>拷贝</summary>
		Overloads Function Clone() As ServerCollection
			Return DirectCast(CloneableClone(), ServerCollection)
		End Function

		''' <summary>拷贝(内部实现)</summary>
		Protected Function CloneableClone() As Object
			Dim target As New ServerCollection()
			Dim entity As ServerEntity
			For Each entity In Me
				target.Add(entity.Clone())
			Next entity
			Return target
		End Function

#Region "ICloneable Members"

		Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
			Return CloneableClone()
		End Function

#End Region 'ICloneable Members

	End Class

End Namespace
