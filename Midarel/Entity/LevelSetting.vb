' Holds a fixed array of five levels, of which the first three start in use, plus a subtotal
' level. It counts or lists the levels in use and copies the whole set deep.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On


Namespace Entity
    Public Class LevelSetting
        Implements ICloneable
        ''' <summary>
        ''' レベル情報配列
        ''' </summary>
        ''' <remarks></remarks>
        Private _levels As LevelEntity() = New LevelEntity(4) {}
        ''' <summary>
        ''' The setter replaces the array as a whole, so its length can differ from five. The other
        ''' members follow the current array's length.
        ''' </summary>
        Public Property Levels() As LevelEntity()
            Get
                Return Me._levels
            End Get
            Set(ByVal value As LevelEntity())
                Me._levels = value
            End Set
        End Property
        ''' <summary>
        ''' 有効なレベル数
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property EnableLevel() As Int32
            Get
                ' Counts the elements whose Use is True, and every element must be non-null. With
                ' the constructor defaults this gives 3.
                Dim i As Int32 = 0
                For Each level As LevelEntity In Me.Levels
                    If level.Use Then
                        i += 1
                    End If
                Next
                Return i
            End Get
        End Property
        Public ReadOnly Property EnableLevelCollection() As LevelEntity()
            Get
                ' Returns the in-use levels in array order as a new array. The array is new, but
                ' its elements are the same LevelEntity objects.
                Dim enables As New List(Of LevelEntity)
                For Each level As LevelEntity In Me.Levels
                    If level.Use Then
                        enables.Add(level)
                    End If
                Next
                Return enables.ToArray
            End Get
        End Property

        ''' <summary>
        ''' L3のサブトータル最大サイズ
        ''' </summary>
        ''' <remarks></remarks>
        Private _subTotalLevel As Int32 = 3
        Public Property SubTotalLevel() As Int32
            Get
                Return Me._subTotalLevel
            End Get
            Set(ByVal value As Int32)
                Me._subTotalLevel = value
            End Set
        End Property

        ''' <summary>
        ''' インデックスの範囲外の場合に例外が発生します
        ''' </summary>
        ''' <param name="index"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property Items(ByVal index As Int32) As LevelEntity
            Get
                Return Me._levels(index)
            End Get
            Set(ByVal value As LevelEntity)
                Me._levels(index) = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' The array bound 4 gives five elements, indices 0 to 4.
            Dim count As Int32 = Me._levels.Length
            For i As Int32 = 0 To (count - 1)
                Me._levels(i) = New LevelEntity()
                ' Levels at indices 3 and 4 start unused, leaving indices 0 to 2 enabled.
                If 3 <= i Then Me._levels(i).Use = False
            Next
        End Sub

        Public Shadows Function Clone() As LevelSetting
            Return DirectCast(Me.CloneableClone(), LevelSetting)
        End Function

        Protected Function CloneableClone() As Object
            ' The new instance builds its own five default levels, which are discarded when the
            ' cloned array is assigned.
            Dim other As New LevelSetting()
            With other
                ' Sized from this instance's array, so a replaced array of any length is copied in
                ' full.
                Dim clonedLevels As LevelEntity() = New LevelEntity(Me._levels.Length - 1) {}
                For i As Int32 = 0 To (Me._levels.Length - 1)
                    ' Each level is cloned, so the copy's levels are separate objects from the
                    ' source's.
                    clonedLevels(i) = Me._levels(i).Clone()
                Next
                .Levels = clonedLevels
                .SubTotalLevel = Me._subTotalLevel
            End With
            Return other
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.CloneableClone()
        End Function

    End Class
End Namespace
