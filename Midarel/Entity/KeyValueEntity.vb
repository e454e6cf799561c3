' Holds one string key and value pair. Ordering looks at the key only, which lets
' KeyValueCollection find an entry by searching with a probe whose value is empty. Equality and
' the hash need both key and value. Clone makes a new pair with the same strings.
Imports System.ComponentModel

Namespace Entity


    ''' <summary>
    ''' キーバリュークラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class KeyValueEntity
        Implements ICloneable, IComparable, IComparable(Of KeyValueEntity), IEquatable(Of KeyValueEntity)


#Region "フィールド"

        ''' <summary>
        ''' キー
        ''' </summary>
        ''' <remarks></remarks>
        Private _key As String = String.Empty


        ''' <summary>
        ''' バリュー
        ''' </summary>
        ''' <remarks></remarks>
        Private _value As String = String.Empty

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' キー
        ''' </summary>
        ''' <value>キー</value>
        ''' <returns>キー</returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Key() As String
            Get
                Return Me._key
            End Get
            Set(ByVal value As String)
                ' Key must not be Nothing during sorting, comparing or hashing, since those
                ' operations call methods on it.
                Me._key = value
            End Set
        End Property


        ''' <summary>
        ''' バリュー
        ''' </summary>
        ''' <value>バリュー</value>
        ''' <returns>バリュー</returns>
        ''' <remarks></remarks>
        <DefaultValue("")>
        Public Property Value() As String
            Get
                Return Me._value
            End Get
            Set(ByVal value As String)
                Me._value = value
            End Set
        End Property

#End Region


#Region "コンストラクタ"

        ''' <summary>
        ''' デフォルトコンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Chains to the two-argument constructor with empty strings. XmlSerializer uses this
            ' parameterless form when reading entries back.
            Me.New(String.Empty, String.Empty)
        End Sub


        ''' <summary>
        ''' キーと値を設定するコンストラクタ
        ''' </summary>
        ''' <param name="key">キー</param>
        ''' <param name="value">値</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal key As String, ByVal value As String)
            ' Stored as given, including Nothing.
            Me._key = key       'キー
            Me._value = value   '値
        End Sub

#End Region


#Region "メソッド"

        ''' <summary>
        ''' 現在のオブジェクトの複製を作成します
        ''' </summary>
        ''' <returns>クローンオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shadows Function Clone() As KeyValueEntity
            Return DirectCast(Me.CloneableClone, KeyValueEntity)
        End Function


        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Strings cannot be changed in place, so sharing them leaves the copy independent of
            ' the original.
            Return New KeyValueEntity(Me._key, Me._value)
        End Function


        ''' <summary>
        ''' IComparable.CompareTo実装
        ''' </summary>
        ''' <param name="obj">対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            ' Nothing and other types both become ArgumentException.
            Dim other As KeyValueEntity = TryCast(obj, KeyValueEntity)

            If other Is Nothing Then
                Throw New ArgumentException("obj")
            End If

            ' Goes to the typed overload below.
            Return Me.CompareTo(other)

        End Function


        ''' <summary>
        ''' キーを比較し、並び順を返します
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal other As KeyValueEntity) As Integer Implements System.IComparable(Of KeyValueEntity).CompareTo

            ' Comparing against Nothing throws.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Compares the key only, by current-culture string comparison. For example, keys alpha
            ' and beta give a negative result, and two entries both keyed alpha compare as 0
            ' whatever their values are.
            Return Me.Key.CompareTo(other.Key)

        End Function


        ''' <summary>
        ''' 全く同一の要素であるかを返す
        ''' </summary>
        ''' <param name="obj">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Nothing or another type counts as unequal.
            Dim other As KeyValueEntity = TryCast(obj, KeyValueEntity)

            If other Is Nothing Then
                Return False
            End If

            Return Me.Equals(other)

        End Function


        ''' <summary>
        ''' この KeyValueEntity は、指定された KeyValueEntity と等しいかどうかを、実装値との比較によって決定します。
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks>その他に、実装値によって決定できないものは、全く同一の要素で無ければfalseとする。</remarks>
        Public Overloads Function Equals(ByVal other As KeyValueEntity) As Boolean Implements System.IEquatable(Of KeyValueEntity).Equals

            If other Is Nothing Then
                Return False
            End If

            ' Both key and value must match with ordinal, case-sensitive comparison, and And
            ' evaluates both sides. So alpha/1 and alpha/2 are unequal, yet CompareTo gives 0 for
            ' them.
            Return Me.Key.Equals(other.Key) And Me.Value.Equals(other.Value)

        End Function


        ''' <summary>
        ''' このオブジェクトのハッシュ値を返します
        ''' </summary>
        ''' <returns>ハッシュ値</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer

            ' XORs the same two hashes that Equals uses. A pair whose key and value are the same
            ' string hashes to 0.
            Return Me.Key.GetHashCode Xor _
                   Me.Value.GetHashCode

        End Function


        ''' <summary>
        ''' 2つのオブジェクトが等しいかを返します。
        ''' </summary>
        ''' <param name="x">第1のオブジェクト</param>
        ''' <param name="y">第2のオブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal x As KeyValueEntity, ByVal y As KeyValueEntity) As Boolean

            ' ReferenceEquals keeps the operator from calling itself, and Nothing equals only
            ' Nothing.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            ' Equals handles a Nothing y by returning False.
            Return x.Equals(y)

        End Operator


        ''' <summary>
        ''' 2つのオブジェクトが等しく無いかを返します。
        ''' </summary>
        ''' <param name="x">第1のオブジェクト</param>
        ''' <param name="y">第2のオブジェクト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal x As KeyValueEntity, ByVal y As KeyValueEntity) As Boolean

            ' The exact negation of =.
            Return Not (x = y)

        End Operator

#End Region


    End Class


End Namespace
