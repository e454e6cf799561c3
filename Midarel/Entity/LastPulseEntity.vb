' Holds a pulse count and a setting type as one report record; the second constructor hands the
' report type on to ReportEntity.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-脉冲数[上限]</summary>
	Public Class LastPulseEntity
		Inherits ReportEntity

#Region "Public Properties"

		''' <summary>脉冲数</summary>
		Public Property PulseCount As Long

		''' <summary>设置类型</summary>
		Public Property SettingType As Long

#End Region ' Public Properties

		Public Sub New()
			'Empty
		End Sub

		Public Sub New(reportType As ReportType)
			MyBase.New(reportType)
		End Sub
	End Class
End Namespace
