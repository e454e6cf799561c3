' Describes a remote controller by number, name, wireless flag, lists of interface image and
' metafile names, and a priority, with a collection that copies every controller. Cloning copies
' both lists element by element, and comparison orders controllers by No. Equality requires both
' lists to match in order. The hash uses only the list counts, which keeps it consistent with that
' equality.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' リモコン情報を表す構造体です。
    ''' </summary>
    Public Class RemoteController
        Implements ICloneable, IComparable, IComparable(Of RemoteController), IEquatable(Of RemoteController)
        ''' <summary>
        ''' No。リストでのインデックス
        ''' </summary>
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
        ''' The only key used for ordering.
        ''' </summary>
        Private _no As Integer

        ''' <summary>
        ''' リモコン名称を取得、または設定します。（属性）
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        Dim _name As String = String.Empty

        ''' <summary>
        ''' ワイヤレスリモコンかどうか取得、または設定します。
        ''' </summary>
        Public Property Wireless() As Boolean
            Get
                Return _wireless
            End Get
            Set(ByVal value As Boolean)
                _wireless = value
            End Set
        End Property
        Dim _wireless As Boolean = False

        ''' <summary>
        ''' リモコンインターフェイスのイメージを取得します。
        ''' </summary>
        <XmlArrayItem("Image", GetType(String))> _
        Public ReadOnly Property Images() As List(Of String)
            Get
                Return _images
            End Get
        End Property
        ''' <summary>
        ''' Created once and exposed read-only, so images are added to this list rather than
        ''' replacing it. XmlArrayItem writes each entry as an element named Image.
        ''' </summary>
        Private _images As New List(Of String)

        ''' <summary>
        ''' リモコンインターフェイスのメタファイルを取得します。
        ''' </summary>
        <XmlArrayItem("Image", GetType(String))> _
        Public ReadOnly Property Metafiles() As List(Of String)
            Get
                Return _metafiles
            End Get
        End Property
        ''' <summary>
        ''' Metafile entries are also written as elements named Image, the same item name Images
        ''' uses.
        ''' </summary>
        Private _metafiles As New List(Of String)

        ''' <summary>
        ''' XmlSerializer skips a Priority of 0, which is also the field default.
        ''' </summary>
        <DefaultValue(0)> _
        Public Property Priority() As Integer
            Get
                Return _Priority
            End Get
            Set(ByVal value As Integer)
                _Priority = value
            End Set
        End Property
        Private _Priority As Integer = 0
#Region "ICloneable"

        Public Function Clone() As RemoteController
            Return CType(CloneableClone(), RemoteController)
        End Function

        ''' <summary>
        ''' Copies each string into the new instance's own lists, so adding to or clearing a list on
        ''' the clone leaves the original unchanged.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New RemoteController()
            With r
                .No = Me.No
                .Name = Me.Name
                .Wireless = Me.Wireless
                For Each m As String In Me.Images
                    .Images.Add(m)
                Next
                For Each m As String In Me.Metafiles
                    .Metafiles.Add(m)
                Next
                .Priority = Me.Priority
            End With
            Return r
        End Function

#Region "IComparable"
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not TypeOf obj Is RemoteController Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, RemoteController))
        End Function

        Public Function CompareTo(ByVal other As RemoteController) As Integer Implements System.IComparable(Of RemoteController).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders ascending by No through subtraction; No 2 against No 7 gives -5. A Nothing
            ' argument throws ArgumentNullException, and the non-generic overload throws
            ' ArgumentException for anything that is not a controller.
            Return Me.No - other.No
        End Function
#End Region

#Region "IEquatable"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is RemoteController Then
                Return Me.Equals(CType(obj, RemoteController))
            Else
                Return False
            End If
        End Function

        Public Overloads Function Equals(ByVal other As RemoteController) As Boolean Implements System.IEquatable(Of RemoteController).Equals
            If other Is Nothing Then Return False
            ' Images and Metafiles must hold the same strings in the same order, so {"a","b"} and
            ' {"b","a"} are not equal.
            Return Me.No.Equals(other.No) And _
                    Me.Name.Equals(other.Name) And _
                    Me.Wireless.Equals(other.Wireless) And _
                    Me.Images.SequenceEqual(other.Images) And _
                    Me.Metafiles.SequenceEqual(other.Metafiles) And _
                    Me.Priority.Equals(other.Priority)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' List contents are reduced to their counts, so controllers that differ only in image
            ' names share a hash code but are still told apart by Equals.
            Return Me.No.GetHashCode Xor _
                    Me.Name.GetHashCode Xor _
                    Me.Wireless.GetHashCode Xor _
                    Me.Images.Count.GetHashCode Xor _
                    Me.Metafiles.Count.GetHashCode Xor _
                    Me.Priority.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As RemoteController, ByVal y As RemoteController) As Boolean
            ' ReferenceEquals tests for Nothing without re-entering this operator. A Nothing left
            ' side equals only a Nothing right side.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As RemoteController, ByVal y As RemoteController) As Boolean
            Return Not (x = y)
        End Operator
#End Region


#End Region
    End Class

    ''' <summary>
    ''' RemoteControllerコレクションを表します。
    ''' </summary>
    Public Class RemoteControllerCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of RemoteController)
        Implements ICloneable
        Public Function Clone() As RemoteControllerCollection
            Return CType(CloneableClone(), RemoteControllerCollection)
        End Function

        ''' <summary>
        ''' Uses RemoteController.Clone, so each controller's lists are copied element by element.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New RemoteControllerCollection
            For Each m As RemoteController In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function

    End Class

End Namespace
