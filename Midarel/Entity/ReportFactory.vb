' Maps a report name to the matching ReportEntity subclass and hands it the report type.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-报表工厂</summary>
	Public Class ReportFactory

		''' <summary>创建报表实体</summary>
		''' <param name="type">类型</param>
		Public Function CreateReport(type As String, reportType As ReportType) As ReportEntity
			Dim target As ReportEntity = Nothing
			' Matching ignores case, so "PowerMeter" and "powermeter" both work; any other name
			' returns Nothing.
			Select Case type.ToLower()
				Case "lastpulse"
					target = New LastPulseEntity(reportType)
				Case "operation"
					target = New OperationEntity(reportType)
				Case "outdoorheater"
					target = New OutdoorHeaterEntity(reportType)
				Case "pastrecord"
					target = New PastRecordEntity(reportType)
				Case "powermeter"
					target = New PowerMeterEntity(reportType)
			End Select
			Return target
		End Function

	End Class
End Namespace
