' Describes one dummy unit on a drawing: its number and name, capacity table number and pipe
' lengths. It also records where the unit sits in the layout: row, column, child index, draw keys,
' branch, and the outdoor unit its block belongs to. DummyCollection finds and removes entries by
' No and DrawOutdoorUnitNo, and sorts them by No to pick the next free number. CopyFrom overwrites
' every field from another instance, SetValues is an obsolete alias for it, and Clone returns the
' base ShallowClone cast to this type.
Imports PSC.Framework

Namespace Entity

    ''' <summary>
    ''' ダミー の情報
    ''' </summary>
    Public Class DummyEntity
        Inherits AbstractEntity
        Implements IComparable
        Implements IComparable(Of DummyEntity)

#Region " コンストラクタ "

        Public Sub New()

        End Sub

#End Region

#Region " プロパティ "

        Private _branch As Integer
        ''' <summary>
        ''' [ReadWrite] 管群を取得、設定します
        ''' </summary>
        Public Property Branch() As Integer
            Get
                Return _branch
            End Get
            Set(ByVal value As Integer)
                _branch = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as False, so automatic capacity calculation is off until set.
        ''' </summary>
        Private _capacityAuto As Boolean
        ''' <summary>
        ''' [ReadWrite] 能力計算を自動で行うかどうかを取得、設定します
        ''' </summary>
        Public Property CapacityAuto() As Boolean
            Get
                Return _capacityAuto
            End Get
            Set(ByVal value As Boolean)
                _capacityAuto = value
            End Set
        End Property

        Private _capacityNo As Integer
        ''' <summary>
        ''' [ReadWrite] 能力表 No. を取得、設定します
        ''' </summary>
        Public Property CapacityNo() As Integer
            Get
                Return _capacityNo
            End Get
            Set(ByVal value As Integer)
                _capacityNo = value
            End Set
        End Property

        Private _childIndex As Integer
        ''' <summary>
        ''' [ReadWrite] 子番号を取得、設定します
        ''' </summary>
        Public Property ChildIndex() As Integer
            Get
                Return _childIndex
            End Get
            Set(ByVal value As Integer)
                _childIndex = value
            End Set
        End Property

        Private _column As Integer
        ''' <summary>
        ''' [ReadWrite] 列番号を取得、設定します
        ''' </summary>
        Public Property Column() As Integer
            Get
                Return _column
            End Get
            Set(ByVal value As Integer)
                _column = value
            End Set
        End Property

        ''' <summary>
        ''' Has no initializer, so DrawKey is Nothing on a new entity, not an empty string.
        ''' </summary>
        Private _drawKey As String
        ''' <summary>
        ''' [ReadWrite] 描画用キーを取得、設定します
        ''' </summary>
        Public Property DrawKey() As String
            Get
                Return _drawKey
            End Get
            Set(ByVal value As String)
                _drawKey = value
            End Set
        End Property

        Private _drawOutdoorUnitNo As Integer
        ''' <summary>
        ''' [ReadWrite] ユニットが属する graphic block の室外機 No. を取得、設定します
        ''' </summary>
        Public Property DrawOutdoorUnitNo() As Integer
            Get
                Return _drawOutdoorUnitNo
            End Get
            Set(ByVal value As Integer)
                _drawOutdoorUnitNo = value
            End Set
        End Property

        ''' <summary>
        ''' Also Nothing until set.
        ''' </summary>
        Private _drawParentKey As String
        ''' <summary>
        ''' [ReadWrite] 描画用親キーを取得、設定します
        ''' </summary>
        Public Property DrawParentKey() As String
            Get
                Return _drawParentKey
            End Get
            Set(ByVal value As String)
                _drawParentKey = value
            End Set
        End Property

        ''' <summary>
        ''' Also Nothing until set, so code reading Name must allow for a null value.
        ''' </summary>
        Private _name As String
        ''' <summary>
        ''' [ReadWrite] 名前を取得、設定します
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0; DummyCollection.GetNewUnitNo hands out 100000 for an empty collection, or
        ''' one above the current highest No.
        ''' </summary>
        Private _no As Integer
        ''' <summary>
        ''' [ReadWrite] 番号を取得、設定します
        ''' </summary>
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        Private _actualPipeLength As Double
        ''' <summary>
        ''' [ReadWrite] 使用配管長を取得、設定します
        ''' </summary>
        Public Property ActualPipeLength() As Double
            Get
                Return _actualPipeLength
            End Get
            Set(ByVal value As Double)
                _actualPipeLength = value
            End Set
        End Property

        Private _equivalentPipeLength As Double
        ''' <summary>
        ''' [ReadWrite] 相当管長を取得、設定します
        ''' </summary>
        Public Property EquivalentPipeLength As Double
            Get
                Return _equivalentPipeLength
            End Get
            Set(value As Double)
                _equivalentPipeLength = value
            End Set
        End Property

        Private _row As Integer
        ''' <summary>
        ''' [ReadWrite] 行番号を取得、設定します
        ''' </summary>
        Public Property Row() As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                _row = value
            End Set
        End Property

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' Copies all thirteen fields, including No, so afterwards both objects carry the same
        ''' number, and GetDummy or RemoveNo match whichever sits first in the collection. The
        ''' strings are shared by reference, which strings being immutable allows. A Nothing source
        ''' fails on the first read, before any field has changed.
        ''' </summary>
        Public Sub CopyFrom(ByVal source As DummyEntity)
            Me._branch = source.Branch
            Me._capacityAuto = source.CapacityAuto
            Me._capacityNo = source.CapacityNo
            Me._no = source.No
            Me._name = source.Name
            Me._drawKey = source.DrawKey
            Me._drawOutdoorUnitNo = source.DrawOutdoorUnitNo
            Me._drawParentKey = source.DrawParentKey
            Me._column = source.Column
            Me._row = source.Row
            Me._childIndex = source.ChildIndex
            Me._actualPipeLength = source.ActualPipeLength
            Me._equivalentPipeLength = source.EquivalentPipeLength
        End Sub

        <Obsolete("CopyFrom を使用してください")>
        Public Sub SetValues(ByVal source As DummyEntity)
            Me.CopyFrom(source)
        End Sub

        Public Shadows Function Clone() As DummyEntity
            Return DirectCast(MyBase.ShallowClone(), DummyEntity)
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Nothing also fails this TypeOf check, so a null argument gives ArgumentException
            ' rather than ArgumentNullException.
            If Not TypeOf obj Is DummyEntity Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(DirectCast(obj, DummyEntity))
        End Function

        Public Function CompareTo(ByVal other As DummyEntity) As Integer Implements System.IComparable(Of DummyEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Orders ascending by No; for example, 100003 against 100001 returns 2, which is why
            ' the last item after sorting holds the highest No.
            Return Me.No - other.No
        End Function

#End Region

    End Class

End Namespace
