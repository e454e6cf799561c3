' Holds the settings of one joint: number, name, capacity table number, pipe lengths, layout
' position and draw keys, and branch. It also records the outdoor unit of its graphic block, the
' branch of the pipe it connects to, and whether it is a page break marker. JointSettingCollection
' finds and removes joints by No and DrawOutdoorUnitNo, and sorts copies by No to pick the next
' number, starting at 2000. Properties whose DefaultValue equals their initial value let
' XmlSerializer skip unchanged ones, while Pipe is never serialized. CopyFrom copies every field,
' SetValues is its obsolete alias, and Clone goes through the base ShallowClone.
Imports PSC.Framework
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' 継ぎ手に関する設定情報
    ''' </summary>
    Public Class JointSetting
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of JointSetting)

#Region " コンストラクタ "

        Public Sub New()

        End Sub

#End Region

#Region " プロパティ "

        ''' <summary>
        ''' Starts at 0 until JointSettingCollection.GetNewUnitNo supplies a number: 2000 for the
        ''' first joint, and one above the highest existing No after that.
        ''' </summary>
        Private _no As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 機番を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        ''' <summary>
        ''' Empty string rather than Nothing, matching DefaultValue("").
        ''' </summary>
        Private _name As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] 継ぎ手 の名前を取得、設定します
        ''' </summary>
        <DefaultValue("")>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Private _capacityNo As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 能力表 No. を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property CapacityNo() As Integer
            Get
                Return _capacityNo
            End Get
            Set(ByVal value As Integer)
                _capacityNo = value
            End Set
        End Property

        Private _actualPipeLength As Double = 0.0
        ''' <summary>
        ''' [ReadWrite] 使用配管長を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property ActualPipeLength() As Double
            Get
                Return _actualPipeLength
            End Get
            Set(ByVal value As Double)
                _actualPipeLength = value
            End Set
        End Property

        ''' <summary>
        ''' Has no initializer, but a Double field already starts at 0.
        ''' </summary>
        Private _equivalentPipeLength As Double
        ''' <summary>
        ''' [ReadWrite] 相当管長を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property EquivalentPipeLength() As Double
            Get
                Return _equivalentPipeLength
            End Get
            Set(value As Double)
                _equivalentPipeLength = value
            End Set
        End Property

        Private _drawKey As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] 描画用キーを取得、設定します
        ''' </summary>
        <DefaultValue("")>
        Public Property DrawKey() As String
            Get
                Return _drawKey
            End Get
            Set(ByVal value As String)
                _drawKey = value
            End Set
        End Property

        Private _drawParentKey As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] 描画用親キーを取得、設定します
        ''' </summary>
        <DefaultValue("")>
        Public Property DrawParentKey() As String
            Get
                Return _drawParentKey
            End Get
            Set(ByVal value As String)
                _drawParentKey = value
            End Set
        End Property

        Private _row As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 行番号を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property Row() As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                _row = value
            End Set
        End Property

        Private _column As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 列番号を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property Column() As Integer
            Get
                Return _column
            End Get
            Set(ByVal value As Integer)
                _column = value
            End Set
        End Property

        Private _childIndex As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 子番号を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property ChildIndex() As Integer
            Get
                Return _childIndex
            End Get
            Set(ByVal value As Integer)
                _childIndex = value
            End Set
        End Property

        ''' <summary>
        ''' JointSettingCollection.RemoveByOutdoorNo deletes every joint whose value here matches
        ''' the outdoor number it is given.
        ''' </summary>
        Private _drawOutdoorUnitNo As Integer = 0
        ''' <summary>
        ''' [ReadWrite] ユニットが属する graphic block の室外機 No. を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property DrawOutdoorUnitNo() As Integer
            Get
                Return _drawOutdoorUnitNo
            End Get
            Set(ByVal value As Integer)
                _drawOutdoorUnitNo = value
            End Set
        End Property

        Private _branch As Integer = 0
        ''' <summary>
        ''' [ReadWrite] 管群を取得、設定します
        ''' </summary>
        <DefaultValue(0)>
        Public Property Branch() As Integer
            Get
                Return _branch
            End Get
            Set(ByVal value As Integer)
                _branch = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the Branch value of the connected pipe; XmlIgnore leaves it out of XML, so it
        ''' reads 0 after a save and load, even though CopyFrom copies it in memory.
        ''' </summary>
        Private _pipe As Integer
        ''' <summary>
        ''' [ReadWrite] 接続する配管の Branch 値を取得、設定します
        ''' </summary>
        <XmlIgnore()>
        Public Property Pipe() As Integer
            Get
                Return _pipe
            End Get
            Set(value As Integer)
                _pipe = value
            End Set
        End Property

        ''' <summary>
        ''' Written to XML only when True, since XmlSerializer omits values equal to
        ''' DefaultValue(False).
        ''' </summary>
        Private _pageBreakMarker As Boolean = False
        ''' <summary>
        ''' [ReadWrite] PageBreak を示すマーカーかどうかを取得、設定します
        ''' </summary>
        <DefaultValue(False)>
        Public Property PageBreakMarker() As Boolean
            Get
                Return _pageBreakMarker
            End Get
            Set(value As Boolean)
                _pageBreakMarker = value
            End Set
        End Property

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' 指定されたオブジェクトの値をコピーします
        ''' </summary>
        ''' <param name="source">コピー元オブジェクト</param>
        Public Sub CopyFrom(ByVal source As JointSetting)
            ' All fourteen fields are copied, No included, so afterwards both objects carry the
            ' same number, and a lookup by No finds whichever sits first in the collection. A
            ' Nothing source fails on this first read, before anything is overwritten.
            _no = source.No
            _name = source.Name
            _capacityNo = source.CapacityNo
            _actualPipeLength = source.ActualPipeLength
            _equivalentPipeLength = source.EquivalentPipeLength
            _drawKey = source.DrawKey
            _drawParentKey = source.DrawParentKey
            _row = source.Row
            _column = source.Column
            _childIndex = source.ChildIndex
            _drawOutdoorUnitNo = source.DrawOutdoorUnitNo
            _branch = source.Branch
            _pipe = source.Pipe
            _pageBreakMarker = source.PageBreakMarker
        End Sub

        <Obsolete("CopyFrom を使用してください")>
        Public Sub SetValues(ByVal source As JointSetting)
            Me.CopyFrom(source)
        End Sub

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Public Shadows Function Clone() As JointSetting
            Return DirectCast(MyBase.ShallowClone, JointSetting)
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' A Nothing argument also fails this check, giving ArgumentException rather than
            ' ArgumentNullException.
            If Not TypeOf obj Is JointSetting Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(DirectCast(obj, JointSetting))
        End Function

        Public Function CompareTo(ByVal other As JointSetting) As Integer Implements System.IComparable(Of JointSetting).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Orders ascending by No; for example, 2001 against 2004 returns -3, so the sorted
            ' copy in GetNewUnitNo ends with the highest number.
            Return Me.No - other.No
        End Function

#End Region

    End Class

End Namespace
