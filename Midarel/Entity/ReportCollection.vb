' Groups report entities under a start date and an end date, each kept as separate year, month and
' day integers that stay 0 until set.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体集合</summary>
	Public Class ReportCollection
		''' <summary>开始时间(年)</summary>
		Public Property StartYear As Integer = 0

		''' <summary>开始时间(月)</summary>
		Public Property StartMonth As Integer = 0

		''' <summary>开始时间(日)</summary>
		Public Property StartDay As Integer = 0

		''' <summary>结束时间(年)</summary>
		Public Property FinalYear As Integer = 0

		''' <summary>结束时间(月)</summary>
		Public Property FinalMonth As Integer = 0

		''' <summary>结束时间(日)</summary>
		Public Property FinalDay As Integer = 0

		Private _items As List(Of ReportEntity)
		''' <summary>
		''' Read-only only as a reference: callers add and remove entities on the list the
		''' constructor created.
		''' </summary>
		Public ReadOnly Property Items As List(Of ReportEntity)
			Get
				Return _items
			End Get
		End Property

		Public Sub New()
			_items = New List(Of ReportEntity)()
		End Sub

	End Class
End Namespace
