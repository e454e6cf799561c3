' Holds one pipe run's actual and equivalent length as Doubles, both zero by default.
' OutdoorSetting keeps fixed arrays of these and relies on CopyFrom to overwrite values in place
' and on Clone to produce separate instances.
Imports PSC.Framework
Namespace Entity
''' <summary>配管長さクラス</summary>
Public Class PipeLengthEntity
	Inherits AbstractEntity

#Region "フィールド"
    ''' <summary>実長</summary>
    Dim _actual As Double
	''' <summary>相当管長</summary>
	Dim _equivalent As Double
#End Region
	
#Region "プロパティー"
	''' <summary>実長</summary>
	Public Property Actual() As Double
		Get
			Return Me._actual
		End Get
		Set(ByVal Value As Double)
			Me._actual = Value
        End Set
    End Property
	
	''' <summary>相当管長</summary>
	Public Property Equivalent() As Double
		Get
			Return Me._equivalent
		End Get
		Set(ByVal Value As Double)
			Me._equivalent = Value
		End Set
	End Property
#End Region
	
#Region "コンストラクタ"
	''' <summary>コンストラクタ</summary>
	Public Sub New()
		' Chains to the two-argument constructor with both lengths zero.
		MyClass.New(0, 0)
	End Sub
	
	''' <summary>コンストラクタ</summary>
	Public Sub New(ByVal actual As Double, ByVal equivalent As Double)
		MyBase.New()
		Me._actual = actual
		Me._equivalent = equivalent
	End Sub
#End Region
	
#Region "メソッド"
    ''' <summary>複製を作成</summary>
    Public Overloads Function Clone() As PipeLengthEntity
        Return DirectCast(Me.ShallowClone(), PipeLengthEntity)
    End Function

	''' <summary>文字列表現を取得</summary>
	Public Overrides Function ToString() As String
		' Actual 12.5 and Equivalent 15 give "12.5 / 15" under a culture that uses a dot as the
		' decimal separator.
		Return String.Format("{0} / {1}", Me.Actual, Me.Equivalent)
	End Function

	''' <summary>値のコピー</summary>
    Public Overloads Sub CopyFrom(ByVal source As PipeLengthEntity)
        ' Keeps this instance's identity, so every holder of the reference sees the new values;
        ' source must not be Nothing.
        Me.Actual = source.Actual
        Me.Equivalent = source.Equivalent
    End Sub
#End Region
	
End Class
End Namespace
