' Holds a numbered daily time of hour and minute, tests a DateTime against it, and converts it to
' and from text.
Option Explicit On
Option Strict On

Imports System.Globalization

Namespace Entity
	''' <summary>实体-定时设定</summary>
	Public Class ScheduleEntity
		''' <summary>编号</summary>
		Public Property No As Integer

		''' <summary>小时</summary>
		Public Property Hour As Integer

		''' <summary>分钟</summary>
		Public Property Minute As Integer

		Public Sub New()
			'Empty
		End Sub

		Public Sub New(no As Integer)
			_no = no
		End Sub

		Public Function IsMatch(target As DateTime) As Boolean
			' Seconds and date are ignored, so 08:30 matches any moment from 08:30:00 to 08:30:59
			' on any day.
			Return ((Me.Hour = target.Hour) And (Me.Minute = target.Minute))
		End Function

		Public Function IsMatch(target As DateTime, no As Integer) As Boolean
			Return (IsMatch(target) And (Me.No = no))
		End Function

		''' <summary>解析</summary>
		''' <param name="s">时间(字符串)</param>
		Public Sub Parse(s As String)
			' Splits on the first character of the current culture's time separator and accepts
			' exactly two parts, so "08:30:00" changes nothing; a part that fails to parse sets
			' its field to 0.
			Dim items As String() = s.Split(CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator(0))
			If items.Length = 2 Then
				Integer.TryParse(items(0), Me.Hour)
				Integer.TryParse(items(1), Me.Minute)
			End If
		End Sub

		Public Overrides Function ToString() As String
			Return String.Format("{0:D2}:{1:D2}", Me.Hour, Me.Minute)
		End Function
	End Class
End Namespace
