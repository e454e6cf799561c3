' Holds one outdoor-heater report row: a group number with three In and three Out electricity-hour
' counters; the second constructor hands the report type to ReportEntity.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-室外机</summary>
	Public Class OutdoorHeaterEntity
		Inherits ReportEntity

#Region "Public Properties"

		Public Property GroupNo As Integer

		Public Property InElectricityHours1() As Long

		Public Property InElectricityHours2() As Long

		Public Property InElectricityHours3() As Long

		Public Property OutElectricityHours1() As Long

		Public Property OutElectricityHours2() As Long

		Public Property OutElectricityHours3() As Long

#End Region ' Public Properties

		Public Sub New()
			'Empty
		End Sub

		Public Sub New(reportType As ReportType)
			MyBase.New(reportType)
		End Sub

	End Class
End Namespace
