' Represents an organisation entry keyed by an identifier, with a memo and a collection of file
' mappings, and gives it copy, ordering and equality behaviour. Clone builds a fresh instance and
' fills its own collection. Ordering looks only at Identifier, while equality compares identifier,
' items and memo, and the = and <> operators route through Equals after handling Nothing.
Option Explicit On
Option Strict On

Imports PSC.Framework
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
	''' <summary>实体-组织机构</summary>
	Public Class OrganizeEntity
		Inherits AbstractEntity
		Implements IComparable, IComparable(Of OrganizeEntity), IEquatable(Of OrganizeEntity)

#Region "属性"

		Private _identifier As String
		''' <summary>标识</summary>
		Public Property Identifier As String
			Get
				Return _identifier
			End Get
			Set(value As String)
				_identifier = value
			End Set
		End Property

		Private _items As FileMappingCollection
		''' <summary>
		''' The attribute makes XML serialization write each element as FileMappingEntity; with no
		''' setter, both deserialization and Clone add into the collection the constructor made.
		''' </summary>
		<XmlArrayItem(GetType(FileMappingEntity))>
		Public ReadOnly Property Items As FileMappingCollection
			Get
				Return _items
			End Get
		End Property

		Private _memo As String
		<DefaultValue("")>
		Public Property Memo As String
			Get
				Return _memo
			End Get
			Set(value As String)
				_memo = value
			End Set
		End Property

#End Region '属性

		''' <summary>
		''' Identifier and Memo start as String.Empty, so a new instance can be compared and tested
		''' for equality without setting them first.
		''' </summary>
		Public Sub New()
			_identifier = String.Empty
			_items = New FileMappingCollection()
			_memo = String.Empty
		End Sub

		Public Overloads Function Clone() As OrganizeEntity
			Return DirectCast(CloneableClone(), OrganizeEntity)
		End Function

		Private Function CloneableClone() As Object
			Dim target As New OrganizeEntity()
			target.Identifier = Identifier
			' The copy's Items is its own collection, and the clone of the source items is
			' appended to it.
			target.Items.AddRange(Items.Clone())
			target.Memo = Memo
			Return target
		End Function

#Region "IComparable Members"

		Public Shadows Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
			If (Not TypeOf obj Is OrganizeEntity) Then
				Throw New ArgumentException("obj")
			End If
			Return CompareTo(DirectCast(obj, OrganizeEntity))
		End Function

		Public Shadows Function CompareTo(other As OrganizeEntity) As Integer Implements IComparable(Of OrganizeEntity).CompareTo
			If other Is Nothing Then
				Throw New ArgumentNullException("other")
			End If
			' Orders by Identifier alone, so two entries with the same identifier but different
			' memos compare as 0.
			Return Identifier.CompareTo(other.Identifier)
		End Function

#End Region 'IComparable Members

#Region "IEquatable Members"

		Public Overrides Function Equals(obj As Object) As Boolean
			If (Not TypeOf obj Is OrganizeEntity) Then
				Return False
			End If
			Return Equals(DirectCast(obj, OrganizeEntity))
		End Function

		Public Overloads Function Equals(other As OrganizeEntity) As Boolean Implements IEquatable(Of OrganizeEntity).Equals
			If other Is Nothing Then
				Return False
			End If
			' VB And evaluates all three comparisons; the result is True only when identifier,
			' items and memo each report equal.
			Return Identifier.Equals(other.Identifier) And ((Items.Equals(other.Items)) And (Memo.Equals(other.Memo)))
		End Function

#End Region 'IEquatable Members

		Public Overrides Function GetHashCode() As Integer
			Return MyBase.GetHashCode()
		End Function

		Public Shared Operator =(x As OrganizeEntity, y As OrganizeEntity) As Boolean
			' Two Nothing operands are equal, and Nothing on the left equals only Nothing.
			If Object.ReferenceEquals(x, Nothing) Then
				Return Object.ReferenceEquals(y, Nothing)
			Else
				Return x.Equals(y)
			End If
		End Operator

		Public Shared Operator <>(x As OrganizeEntity, y As OrganizeEntity) As Boolean
			Return Not (x = y)
		End Operator
	End Class

End Namespace
