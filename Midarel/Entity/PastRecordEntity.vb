' Holds one history record of a group's temperature and operation mode; building it without a
' report type leaves the base at ReportType.None.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-历史记录</summary>
	Public Class PastRecordEntity
		Inherits ReportEntity

#Region "Public Properties"

		Public Property GroupNo As Integer

		Public Property Temperature As Integer

		Public Property OperationMode As Integer

#End Region ' Public Properties

		Public Sub New()
			'Empty
		End Sub

		Public Sub New(reportType As ReportType)
			MyBase.New(reportType)
		End Sub

	End Class
End Namespace
