' Pairs a meter number with its pulse reading as one report record for the power-meter report.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-电力表</summary>
	Public Class PowerMeterEntity
		Inherits ReportEntity

		Public Property No As Integer

		Public Property Pulse As Long

		Public Sub New()
			'Empty
		End Sub

		Public Sub New(reportType As ReportType)
			MyBase.New(reportType)
		End Sub
	End Class
End Namespace
