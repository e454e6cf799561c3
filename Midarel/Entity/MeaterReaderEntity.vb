' Holds a year, a month and two day values as one meter-reading record, and exposes the days both
' as a raw two-slot array and as display strings.
Option Explicit On
Option Strict On

Namespace Entity
	''' <summary>实体-抄表</summary>
	Public Class MeaterReaderEntity
		Inherits ReportEntity

		''' <summary>年</summary>
		Public Property Year As Integer = 0

		''' <summary>月</summary>
		Public Property Month As Integer = 0

		''' <summary>日</summary>
		Private _day As Integer()
		''' <summary>
		''' Returns the array itself, so callers fill the two days through Day(0) and Day(1).
		''' </summary>
		Public ReadOnly Property Day As Integer()
			Get
				Return _day
			End Get
		End Property

		Public ReadOnly Property Day1 As String
			Get
				Dim target As String = String.Empty
				' Zero or a negative day shows as an empty string, e.g. 0 gives "" and 15 gives
				' "15".
				If _day(0) > 0 Then
					target = _day(0).ToString()
				End If
				Return target
			End Get
		End Property

		Public ReadOnly Property Day2 As String
			Get
				Dim target As String = String.Empty
				If _day(1) > 0 Then
					target = _day(1).ToString()
				End If
				Return target
			End Get
		End Property

		Public Sub New()
			_day = New Integer() {0, 0}
		End Sub
	End Class

End Namespace
