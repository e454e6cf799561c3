' Describes one central controller model as a value object for XML settings: sequence number,
' name, connectable device count, image and metafile. The sequence number is written as an XML
' attribute and alone decides the sort order, while equality and the hash use all five fields.
' Clone builds a field-by-field copy through the private ICloneable implementation, and
' ControllerModelCollection relies on it for its element-wise copy.
Imports System.Xml.Serialization

Namespace Entity


    ''' <summary>
    ''' 集中コントローラーモデル情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ControllerModel
        Implements ICloneable _
                 , IComparable _
                 , IComparable(Of ControllerModel) _
                 , IEquatable(Of ControllerModel)


#Region "フィールド"

        ''' <summary>
        ''' シーケンス番号
        ''' </summary>
        ''' <remarks></remarks>
        Private _no As Integer


        ''' <summary>
        ''' モデル名
        ''' </summary>
        ''' <remarks></remarks>
        Private _name As String = String.Empty


        ''' <summary>
        ''' 接続可能機器数
        ''' </summary>
        ''' <remarks></remarks>
        Private _maxConnect As Integer


        ''' <summary>
        ''' オブジェクト
        ''' </summary>
        ''' <remarks></remarks>
        Private _image As String = String.Empty


        ''' <summary>
        ''' メタファイル
        ''' </summary>
        ''' <remarks></remarks>
        Private _metafile As String = String.Empty

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' シーケンス番号
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property


        ''' <summary>
        ''' モデル名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property


        ''' <summary>
        ''' 接続可能機器数
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property MaxConnect() As Integer
            Get
                Return Me._maxConnect
            End Get
            Set(ByVal value As Integer)
                Me._maxConnect = value
            End Set
        End Property


        ''' <summary>
        ''' オブジェクト
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Image() As String
            Get
                Return Me._image
            End Get
            Set(ByVal value As String)
                Me._image = value
            End Set
        End Property


        ''' <summary>
        ''' メタファイル
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Metafile() As String
            Get
                Return Me._metafile
            End Get
            Set(ByVal value As String)
                Me._metafile = value
            End Set
        End Property

#End Region


#Region "コンストラクタ"

        ''' <summary>
        ''' デフォルトコンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

#End Region


#Region "IComparable Member"

        ''' <summary>
        ''' Object.comparToの実装
        ''' </summary>
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>比較値</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' A null argument and an object of another type both fail TryCast and end up as
            ' ArgumentException, so lists mixing other types cannot be sorted.
            Dim other As ControllerModel = TryCast(obj, ControllerModel)
            If other Is Nothing Then
                Throw New ArgumentException("obj")
            Else
                ' Calls the typed overload below because other is a ControllerModel.
                Return Me.CompareTo(other)
            End If
        End Function

#End Region


#Region "IEquatable(Of T) Member"

        ''' <summary>
        ''' IComparable(Of T).CompareTo実装
        ''' </summary>
        ''' <param name="other">比較対象</param>
        ''' <returns>比較値</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal other As ControllerModel) As Integer Implements System.IComparable(Of ControllerModel).CompareTo
            ' Comparing against Nothing throws rather than placing Nothing first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Sorts by No only. For example, No 3 against No 5 gives a negative result. Two models
            ' that share No 3 give 0 even if their names differ, so CompareTo = 0 does not imply
            ' Equals.
            Return Me.No.CompareTo(other.No)
        End Function


        ''' <summary>
        ''' Equals(Object)の実装
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing or a non-ControllerModel is unequal rather than an error.
            Dim other As ControllerModel = TryCast(obj, ControllerModel)
            If other Is Nothing Then
                Return False
            Else
                Return Me.Equals(other)
            End If
        End Function


        ''' <summary>
        ''' IEquatable(Of T).Equals実装
        ''' </summary>
        ''' <param name="other">比較対象</param>
        ''' <returns>同じ場合True、異なっている場合False</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As ControllerModel) As Boolean Implements System.IEquatable(Of ControllerModel).Equals
            If other Is Nothing Then
                Return False
            Else
                ' All five fields must match, and strings are compared with ordinal,
                ' case-sensitive matching. And evaluates every operand, so each Equals call runs
                ' even after a mismatch. The string properties of this instance must not be
                ' Nothing, or the call throws NullReferenceException; a Nothing string on other
                ' only makes the result False.
                Return (Me.No.Equals(other.No) And Me.Name.Equals(other.Name) And Me.MaxConnect.Equals(other.MaxConnect) And Me.Image.Equals(other.Image) And Me.Metafile.Equals(other.Metafile))
            End If
        End Function

#End Region


#Region "Equatable Member"

        ''' <summary>
        ''' GetHashCode実装
        ''' </summary>
        ''' <returns>判断値</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' Combines the hashes of the same five fields that Equals compares, so equal models
            ' hash the same. The same rule about Nothing strings applies, and changing any
            ' property changes the hash.
            Return Me.No.GetHashCode Xor _
                   Me.Name.GetHashCode Xor _
                   Me.MaxConnect.GetHashCode Xor _
                   Me.Image.GetHashCode Xor _
                   Me.Metafile.GetHashCode
        End Function


        ''' <summary>
        ''' operator =の実装
        ''' </summary>
        ''' <param name="x">比較対象1～</param>
        ''' <param name="y">～比較対象2</param>
        ''' <returns>同じ場合True、異なっている場合False</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal x As ControllerModel, ByVal y As ControllerModel) As Boolean
            ' ReferenceEquals avoids calling this operator recursively. Two Nothing values are
            ' equal, and Nothing against an instance is not.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            ' x is not Nothing here, and Equals turns a Nothing y into False.
            Return x.Equals(y)
        End Operator


        ''' <summary>
        ''' Operator <>の実装
        ''' </summary>
        ''' <param name="x">比較対象1～</param>
        ''' <param name="y">～比較対象2</param>
        ''' <returns>同じ場合False、異なっている場合True</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal x As ControllerModel, ByVal y As ControllerModel) As Boolean
            ' Kept as the exact negation of =.
            Return Not (x = y)
        End Operator

#End Region


#Region "ICloneable Member"

        ''' <summary>
        ''' クローン生成
        ''' </summary>
        ''' <returns>クローン</returns>
        ''' <remarks></remarks>
        Public Function Clone() As ControllerModel
            ' The public, typed entry point. The ICloneable implementation is private, so code
            ' holding a ControllerModel gets a typed result while code holding ICloneable gets
            ' Object.
            Return DirectCast(CloneableClone(), ControllerModel)
        End Function


        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' A new instance receives each of the five properties. Integers are copied by value
            ' and strings cannot be changed in place, so the copy shares nothing mutable and stays
            ' Equal to the original until one of them is changed.
            Dim copy As New ControllerModel
            With copy
                .No = Me.No
                .Name = Me.Name
                .MaxConnect = Me.MaxConnect
                .Image = Me.Image
                .Metafile = Me.Metafile
            End With
            Return copy
        End Function

#End Region


    End Class


End Namespace
