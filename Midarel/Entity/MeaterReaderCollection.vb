Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-抄表</summary>
	Public Class MeaterReaderCollection
		Inherits ReportCollection

		''' <summary>抄表设定时间(小时)</summary>
		Public Property Hour As Integer = 0

		''' <summary>抄表设定时间(分钟)</summary>
		Public Property Minute As Integer = 0

		''' <summary>抄表设定时间(日)</summary>
		Public Property Day As Integer = 0

	End Class
End Namespace
