' Describes one controller: its number, its name, a SystemTypes value, a schedule timer flag and a
' collection of connection settings. Indexers answer whether an outdoor number or a line name is
' connected by scanning that collection. CopyConnectSystem duplicates one connection entry under a
' new number. Clone copies the scalar values and takes the collection's own clone. CompareTo
' orders controllers by No.
Option Strict On

Namespace Entity
    Public Class ControllerSettingEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ControllerSettingEntity)

        ''' <summary>
        ''' The parameterless constructor, which XmlSerializer uses, chains to the numbered one with
        ''' No 0.
        ''' </summary>
        Sub New()
            Me.New(0)
        End Sub


        Sub New(ByVal no As Integer)
            Me.ConnectedScheduleTimer = False
            _no = no
            _name = String.Empty
        End Sub


        Private _no As Integer
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal Value As Integer)
                _no = Value
            End Set
        End Property

        Private _name As String = String.Empty
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        ''' <summary>
        ''' 使用したシステム
        ''' </summary>
        Private _bmsSystem As SystemTypes = SystemTypes.None
        ''' <summary>
        ''' This form of DefaultValue converts "None" to SystemTypes.None, so BmsSystem is left out
        ''' of the XML while it holds that value.
        ''' </summary>
        <System.ComponentModel.DefaultValue(GetType(SystemTypes), "None")> _
        Public Property BmsSystem() As SystemTypes
            Get
                Return _bmsSystem
            End Get
            Set(ByVal Value As SystemTypes)
                _bmsSystem = Value
            End Set
        End Property

        ''' <summary>
        ''' An auto-implemented property. The constructor sets it to False to match its
        ''' DefaultValue, so it is only written when True.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property ConnectedScheduleTimer() As Boolean
        ''' <summary>
        ''' 接続設定
        ''' </summary>
        Private _connectSystemCollection As New ConnectSystemColletion
        ''' <summary>
        ''' Serialized as a ConnectSystemCollection element with one ConnectSystem child for each
        ''' entry.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("ConnectSystemCollection"), _
         System.Xml.Serialization.XmlArrayItem("ConnectSystem", GetType(ConnectSystemEntity))> _
        Public Property ConnectSystemCollection() As ConnectSystemColletion
            Get
                Return _connectSystemCollection
            End Get
            Set(ByVal Value As ConnectSystemColletion)
                _connectSystemCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' 指定室外機No.とコントローラの接続状態を表すインデクサ
        ''' </summary>
        Default Public ReadOnly Property IsConnected(ByVal outdoorNo As Integer) As Boolean
            Get
                ' A linear scan by No that returns True at the first match; an empty collection
                ' gives False. With entries numbered 1 and 3, IsConnected(3) is True and
                ' IsConnected(2) is False.
                For Each connectSystem As ConnectSystemEntity In _connectSystemCollection
                    If connectSystem.No = outdoorNo Then Return True
                Next
                Return False
            End Get
        End Property

        Default Public ReadOnly Property IsConnected(ByVal lineName As String) As Boolean
            Get
                ' Matches by LineName instead of number. The overload is chosen by argument type,
                ' so a String argument lands here and an Integer goes to the other overload.
                For Each connectSystem As ConnectSystemEntity In _connectSystemCollection
                    If connectSystem.LineName.Equals(lineName) Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>
        ''' 指定システムの接続設定をコピーする
        ''' </summary>
        ''' <param name="source">コピー元システムNo</param>
        ''' <param name="destination">コピー先システムNo</param>
        Public Sub CopyConnectSystem(ByVal source As Integer, ByVal destination As Integer)
            Dim connectEntity As ConnectSystemEntity = Nothing
            Dim copiedConnectEntity As ConnectSystemEntity

            ' If several entries share the source number, only the first one is copied.
            For Each connectsSystem As ConnectSystemEntity In ConnectSystemCollection
                If connectsSystem.No = source Then
                    connectEntity = connectsSystem
                    Exit For
                End If
            Next

            ' An unknown source number raises ArgumentException, and the collection is left
            ' unchanged.
            If connectEntity Is Nothing Then
                Throw New ArgumentException("source")
            End If

            ' The Clone result is renumbered and its IndoorCount reset to 0 before it is added, so
            ' copying 2 to 5 appends an entry numbered 5 at the end. An existing entry numbered 5
            ' is not replaced, so later lookups by 5 find whichever entry comes first.
            copiedConnectEntity = connectEntity.Clone()
            copiedConnectEntity.No = destination
            copiedConnectEntity.IndoorCount = 0

            ConnectSystemCollection.Add(copiedConnectEntity)
        End Sub

        ''' <summary>
        ''' Removal is keyed by the same outdoor number that IsConnected(Integer) checks.
        ''' </summary>
        Public Sub RemoveConnectSetting(ByVal outdoorNo As Integer)
            _connectSystemCollection.RemoveByOutdoorNo(outdoorNo)
        End Sub

#Region "ICloneable Members"

        Public Function Clone() As ControllerSettingEntity
            Return DirectCast(CloneableClone(), ControllerSettingEntity)
        End Function


        Function CloneableClone() As Object Implements ICloneable.Clone
            ' The copy receives the collection's Clone result rather than the same collection
            ' reference, so adding or removing connections on one does not change the other's
            ' list.
            Dim newEntity As New ControllerSettingEntity
            newEntity.No = _no
            newEntity.Name = _name
            newEntity.BmsSystem = _bmsSystem
            newEntity.ConnectedScheduleTimer = Me.ConnectedScheduleTimer
            newEntity.ConnectSystemCollection = _connectSystemCollection.Clone()
            Return newEntity
        End Function 'Clone

#End Region

#Region "IComparable Members"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Unlike the typed overload, this one rejects Nothing and other types with
            ' ArgumentException, because TypeOf applied to Nothing is False.
            If Not TypeOf obj Is ControllerSettingEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(DirectCast(obj, ControllerSettingEntity))
        End Function


        Public Function CompareTo(ByVal other As ControllerSettingEntity) As Integer Implements IComparable(Of ControllerSettingEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders by No only; Name and the connections play no part. This class does not
            ' override Equals.
            Return Me.No.CompareTo(other.No)
        End Function

#End Region

    End Class
End Namespace
