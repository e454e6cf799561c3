' Base for report records, carrying a key, a data type and a report type. It also supplies helpers
' that read and write multi-byte integers in a byte buffer in either byte order.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>报表-基类</summary>
	Public Class ReportEntity

#Region "Public Properties"

		''' <summary>键</summary>
		Public Property Key As String

		''' <summary>数据类型</summary>
		Public Property DataType As Integer

		''' <summary>报表类型</summary>
		Public Property ReportType As ReportType

#End Region 'Public Properties

#Region "Public Methods"

		Public Sub New()
			Me.New(ReportType.None)
		End Sub

		Public Sub New(reportType As ReportType)
			_reportType = reportType
		End Sub

		''' <summary>获得值</summary>
		''' <param name="buffer">缓冲</param>
		''' <param name="offset">偏移</param>
		''' <param name="count">数量</param>
		''' <param name="order">顺序</param>
		Public Function GetValue(buffer As Byte(), offset As Integer, count As Integer, order As ByteOrders) As Long

			Dim i As Integer
			Dim first As Integer
			Dim last As Integer
			Dim dx As Integer

			Dim target As Long = 0
			' Motorola reads from offset upward, so the first byte is most significant; otherwise
			' it reads backward. Example: bytes 01 02 with count 2 give 258 for Motorola and 513
			' otherwise.
			first = CInt(IIf(order = ByteOrders.Motorola, 0, (count - 1)))
			last = CInt(IIf(order = ByteOrders.Motorola, (count - 1), 0))
			dx = CInt(IIf(order = ByteOrders.Motorola, 1, -1))
			For i = first To last Step dx
				target = target * 256 + buffer(i + offset)
			Next i
			Return target
		End Function

		''' <summary>设置值</summary>
		''' <param name="buffer">缓冲</param>
		''' <param name="offset">偏移</param>
		''' <param name="order">顺序</param>
		Public Sub SetValue(buffer As Byte(), offset As Integer, count As Integer, order As ByteOrders, value As Long)
			Dim i As Integer
			Dim first As Integer
			Dim last As Integer
			Dim dx As Integer

			' Writes the low byte first, placing it last for Motorola and first otherwise, so
			' value 258 with count 2 becomes 01 02 or 02 01 and GetValue reads it back; bytes
			' above count are dropped.
			first = CInt(IIf(order = ByteOrders.Motorola, (count - 1), 0))
			last = CInt(IIf(order = ByteOrders.Motorola, 0, (count - 1)))
			dx = CInt(IIf(order = ByteOrders.Motorola, (-1), 1))
			For i = first To last Step dx
				buffer(i + offset) = Convert.ToByte(value And &HFF)
				value = value >> 8
			Next i
		End Sub

#End Region 'Public Methods

	End Class
End Namespace
