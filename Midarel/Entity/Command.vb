' Holds device definitions for command reports and picks one by refrigeration system type and
' server type. Command owns a DeviceCollection, and GetDevice searches it using both types, while
' DeviceCollection.GetEntity searches by system type alone. Each DeviceEntity carries a script
' collection and a truncate collection. Entities sort by system type only and count as equal when
' system type and script collection match, so server type and truncate entries play no part in
' ordering, equality or hashing. The read-only collection properties carry XmlArrayItem attributes
' so XmlSerializer can fill them.
Imports System.Xml.Serialization

Namespace Entity


    ''' <summary>
    ''' コマンド系のレポート等の情報を表すEntityクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Command


#Region "フィールド"

        ''' <summary>
        ''' デバイスコレクション
        ''' </summary>
        ''' <remarks></remarks>
        Private _deviceCollection As New DeviceCollection

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' デバイスコレクション
        ''' </summary>
        ''' <value></value>
        ''' <returns>デバイスコレクション</returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(DeviceEntity))> _
        Public ReadOnly Property DeviceCollection() As DeviceCollection
            Get
                ' The property has no setter, so XmlSerializer adds deserialized DeviceEntity
                ' items into this same instance. The field initializer makes sure it is never
                ' Nothing.
                Return Me._deviceCollection
            End Get
        End Property

#End Region


#Region "メソッド"

        ''' <summary>
        ''' 冷凍サイクルタイプとサーバータイプでデバイスエンティティを取得
        ''' </summary>
        ''' <param name="systemType">冷凍サイクルタイプ</param>
        ''' <param name="serverType">サーバータイプ</param>
        ''' <returns>デバイスエンティティ</returns>
        ''' <remarks></remarks>
        Public Function GetDevice(ByVal systemType As SystemTypes, ByVal serverType As ServerTypes) As DeviceEntity
            ' Searches in collection order. When several entries share both types, the first one
            ' wins and later duplicates are never reached.
            For Each entity As DeviceEntity In Me._deviceCollection
                If entity.SystemType = systemType AndAlso _
                    entity.ServerType = serverType Then
                    Return entity
                End If
            Next
            ' Returns Nothing when no entry matches both types, including when the collection is
            ' empty, so callers must check before use.
            Return Nothing
        End Function

#End Region


    End Class


    ''' <summary>
    ''' デバイスコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DeviceCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of DeviceEntity)


#Region "メソッド"

        ''' <summary>
        ''' システムタイプが一致するエンティティを取得する
        ''' </summary>
        ''' <param name="systemType">システムタイプ</param>
        ''' <returns>デバイスエンティティ</returns>
        ''' <remarks></remarks>
        Public Function GetEntity(ByVal systemType As SystemTypes) As DeviceEntity
            ' Matches on system type only. If entries for one system type exist under several
            ' server types, the result is whichever comes first in collection order, so use
            ' Command.GetDevice when the server type matters.
            For Each entity As DeviceEntity In Me
                If entity.SystemType = systemType Then
                    Return entity
                End If
            Next
            ' Returns Nothing for an empty collection or a system type with no match.
            Return Nothing
        End Function

#End Region


    End Class


    ''' <summary>
    ''' デバイスエンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DeviceEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IComparable, IComparable(Of DeviceEntity), IEquatable(Of DeviceEntity)


#Region "フィールド"

        ''' <summary>
        ''' 冷凍サイクルタイプ
        ''' </summary>
        ''' <remarks></remarks>
        Private _systemType As SystemTypes = SystemTypes.None


        ''' <summary>
        ''' サーバータイプ
        ''' </summary>
        ''' <remarks></remarks>
        Private _serverType As ServerTypes = ServerTypes.None


        ''' <summary>
        ''' スクリプトコレクション
        ''' </summary>
        ''' <remarks></remarks>
        Private _scriptCollection As New PSC.Framework.Net.Scripts.ScriptCollection


        ''' <summary>
        ''' Truncateコレクション
        ''' </summary>
        ''' <remarks></remarks>
        Private _truncateCollection As New TruncateCollection

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' 冷凍サイクルタイプ
        ''' </summary>
        ''' <value></value>
        ''' <returns>冷凍サイクルタイプ</returns>
        ''' <remarks></remarks>
        Public Property SystemType() As SystemTypes
            Get
                Return Me._systemType
            End Get
            Set(ByVal value As SystemTypes)
                Me._systemType = value
            End Set
        End Property


        ''' <summary>
        ''' サーバータイプ
        ''' </summary>
        ''' <value></value>
        ''' <returns>サーバータイプ</returns>
        ''' <remarks></remarks>
        Public Property ServerType() As ServerTypes
            Get
                Return Me._serverType
            End Get
            Set(ByVal value As ServerTypes)
                Me._serverType = value
            End Set
        End Property


        ''' <summary>
        ''' スクリプトコレクション
        ''' </summary>
        ''' <value></value>
        ''' <returns>スクリプトコレクション</returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(PSC.Framework.Net.Scripts.ScriptEntity))> _
        Public ReadOnly Property ScriptCollection() As PSC.Framework.Net.Scripts.ScriptCollection
            Get
                ' Read-only, so deserialization fills the existing instance. This collection is
                ' the second half of the equality and hash key.
                Return Me._scriptCollection
            End Get
        End Property


        ''' <summary>
        ''' Truncateコレクション
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(TruncateEntity))> _
        Public ReadOnly Property TruncateCollection() As TruncateCollection
            Get
                ' Not part of Equals or GetHashCode, so two entities that differ only in their
                ' truncate entries count as equal.
                Return Me._truncateCollection
            End Get
        End Property

#End Region


#Region "メソッド"

#Region "IComparable/生成/破棄"

        ''' <summary>
        ''' IComparable実装メソッド
        ''' </summary>
        ''' <param name="obj">Compare対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            ' TryCast yields Nothing both for a null argument and for an object of another type,
            ' and both cases are rejected with ArgumentException rather than sorted.
            Dim other As DeviceEntity = TryCast(obj, DeviceEntity)

            If other Is Nothing Then
                Throw New ArgumentException("obj")
            End If

            ' Because other is typed DeviceEntity here, overload resolution calls the strongly
            ' typed CompareTo and not this method again.
            Return Me.CompareTo(other)

        End Function


        ''' <summary>
        ''' 全く同一の要素であるかを返す
        ''' </summary>
        ''' <param name="obj">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Nothing or an object of a different type is simply unequal rather than an error.
            Dim other As DeviceEntity = TryCast(obj, DeviceEntity)

            If other Is Nothing Then
                Return False
            End If

            Return Me.Equals(other)

        End Function

#End Region


#Region "IComparable(Of DeviceEntity)"

        ''' <summary>
        ''' IComparable(Of DeviceEntity)の実装
        ''' </summary>
        ''' <param name="other">Compare対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As DeviceEntity) As Integer Implements System.IComparable(Of DeviceEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Orders by system type alone, using the enum's underlying value. Two entities with
            ' the same system type compare as 0 even when their server types or scripts differ, so
            ' a result of 0 here does not mean Equals is True.
            Return Me.SystemType.CompareTo(other.SystemType)
        End Function

#End Region

#Region "IEquatable(Of DeviceEntity)"

        ''' <summary>
        ''' IEquatable(Of DeviceEntity)の実装
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As DeviceEntity) As Boolean Implements System.IEquatable(Of DeviceEntity).Equals

            If other Is Nothing Then
                Return False
            End If

            ' VB And evaluates both sides, so ScriptCollection.Equals runs even when the system
            ' types already differ. The result depends on the equality that the script collection
            ' type defines.
            Return (Me.SystemType.Equals(other.SystemType) And _
                    Me.ScriptCollection.Equals(other.ScriptCollection))

        End Function

#End Region

        ''' <summary>
        ''' ハッシュ値を返す
        ''' </summary>
        ''' <returns>ハッシュ値</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' Uses the same two members as Equals, so equal entities hash alike. Both members can
            ' change after construction, so an entity changed while stored in a hash-based
            ' collection may not be found again.
            Return Me.SystemType.GetHashCode Xor Me.ScriptCollection.GetHashCode
        End Function


        ''' <summary>
        ''' 等しい場合は、ture、異なる場合はfalseを返す
        ''' </summary>
        ''' <param name="x">対象オブジェクト</param>
        ''' <param name="y">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal x As DeviceEntity, ByVal y As DeviceEntity) As Boolean
            ' ReferenceEquals is used because = here would call this operator again without end.
            ' Nothing = Nothing gives True, and Nothing = instance gives False.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            ' x is known to be non-null here, and a Nothing y is handled inside Equals, which
            ' returns False.
            Return x.Equals(y)
        End Operator


        ''' <summary>
        ''' 異なる場合、ture、等しい場合は、falseを返す
        ''' </summary>
        ''' <param name="x">対象オブジェクト</param>
        ''' <param name="y">対象オブジェクト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal x As DeviceEntity, ByVal y As DeviceEntity) As Boolean
            ' Defined as the exact negation of =, so the two operators can never disagree.
            Return Not (x = y)
        End Operator


#End Region


    End Class

End Namespace
