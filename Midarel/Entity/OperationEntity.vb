' Carries one operation-time report row: group and tenant numbers, an on/off count, an operation
' time, and paired In and Out sets of operation hours, compressor and fan equivalents and indoor
' and outdoor heater hours.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-运转时间</summary>
	Public Class OperationEntity
		Inherits ReportEntity

#Region "Public Properties"

		Public Property GroupNo As Integer

		Public Property TenantNo As Integer

		Public Property OnOffCount As Long

		Public Property OperationTime As Long

		Public Property InOperationHours As Long

		Public Property InCompressorEquivalent As Long

		Public Property InFanEquivalent As Long

		Public Property InIndoorHeaterHours As Long

		Public Property InOutdoorHeaterHours As Long

		Public Property OutOperationHours As Long

		Public Property OutCompressorEquivalent As Long

		Public Property OutFanEquivalent As Long

		Public Property OutIndoorHeaterHours As Long

		Public Property OutOutdoorHeaterHours As Long

#End Region ' Public Properties

		''' <summary>
		''' Leaves ReportType at the base default, ReportType.None.
		''' </summary>
		Public Sub New()
			'Empty
		End Sub

		Public Sub New(reportType As ReportType)
			MyBase.New(reportType)
		End Sub

	End Class
End Namespace
