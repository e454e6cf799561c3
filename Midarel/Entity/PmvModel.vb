' Represents a packaged air-conditioner model entry: a number, unit type code, name, capacity rank
' and drawing file names, plus a collection that copies its entries. Unlike the other entities
' here, it sorts by capacity rank rather than No, comparing ranks by length first and then as
' strings. Equality checks all six properties, and the hash code XORs the same six, so equal
' instances hash alike.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' パッケージエアコンモデルを表します。
    ''' </summary>
    ''' <remarks>
    ''' パッケージエアコンモデルを表す構造体です。
    ''' </remarks>
    Public Class PmvModel
        Implements ICloneable, IComparable, IComparable(Of PmvModel), IEquatable(Of PmvModel)
        ''' <summary>
        ''' NOを取得、または設定します。（属性）
        ''' </summary>
        <XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property
        ''' <summary>
        ''' A field declared with Dim inside a class is private. No defaults to 0 and is written as
        ''' an XML attribute.
        ''' </summary>
        Dim _no As Integer

        ''' <summary>
        ''' ユニットタイプを取得、または設定します。（属性）
        ''' </summary>
        <XmlAttribute()> _
        Public Property UnitType() As Integer
            Get
                Return _unitType
            End Get
            Set(ByVal value As Integer)
                _unitType = value
            End Set
        End Property
        ''' <summary>
        ''' A plain Integer here rather than the UnitTypes enum, so any numeric code is accepted.
        ''' </summary>
        Dim _unitType As Integer

        ''' <summary>
        ''' 名称を取得、または設定します。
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

        Public Property CapacityRank() As String
            Get
                Return _capacityRank
            End Get
            Set(ByVal value As String)
                _capacityRank = value
            End Set
        End Property
        ''' <summary>
        ''' Starts empty rather than Nothing. CompareTo reads its Length, so it must not be set to
        ''' Nothing before a sort.
        ''' </summary>
        Dim _capacityRank As String = String.Empty

        ''' <summary>
        ''' イメージファイル名を取得、または設定します。
        ''' </summary>
        Public Property Image() As String
            Get
                Return _image
            End Get
            Set(ByVal value As String)
                _image = value
            End Set
        End Property
        Dim _image As String = String.Empty

        ''' <summary>
        ''' メタファイル名を取得、または設定します。
        ''' </summary>
        Public Property Metafile() As String
            Get
                Return _metafile
            End Get
            Set(ByVal value As String)
                _metafile = value
            End Set
        End Property
        Dim _metafile As String = String.Empty

#Region "ICloneable"
        Public Function Clone() As PmvModel
            Return CType(CloneableClone(), PmvModel)
        End Function

        ''' <summary>
        ''' Every property is a string or an integer, so copying each one gives a fully independent
        ''' clone.
        ''' </summary>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim r As New PmvModel
            With r
                .No = Me.No
                .UnitType = Me.UnitType
                .Name = Me.Name
                .CapacityRank = Me.CapacityRank
                .Image = Me.Image
                .Metafile = Me.Metafile
            End With

            Return r
        End Function

#End Region


#Region "IComparable"
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Not TypeOf obj Is PmvModel Then Throw New ArgumentException("obj")
            Return Me.CompareTo(CType(obj, PmvModel))
        End Function

        Public Function CompareTo(ByVal other As PmvModel) As Integer Implements System.IComparable(Of PmvModel).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Compares rank length first so numeric ranks sort by size. For example, "80" (2
            ' characters) comes before "112" (3 characters), whereas a plain string comparison
            ' would put "112" first because "1" sorts before "8".
            If Me.CapacityRank.Length <> other.CapacityRank.Length Then
                Return Me.CapacityRank.Length.CompareTo(other.CapacityRank.Length)
            Else
                ' For ranks of equal length, String.Compare gives a culture-sensitive,
                ' case-sensitive result; "P80" against "P63" is positive, so "P63" sorts first.
                Return String.Compare(Me.CapacityRank, other.CapacityRank)
            End If
        End Function

#End Region

#Region "IEquatable"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is PmvModel Then
                Return Me.Equals(CType(obj, PmvModel))
            Else
                Return False
            End If
        End Function

        Public Overloads Function Equals(ByVal other As PmvModel) As Boolean Implements System.IEquatable(Of PmvModel).Equals
            If other Is Nothing Then Return False
            ' Non-short-circuit And evaluates every comparison. Two models are equal only when all
            ' six properties match exactly.
            Return Me.No.Equals(other.No) And _
                Me.UnitType.Equals(other.UnitType) And Me.Name.Equals(other.Name) And _
                Me.CapacityRank.Equals(other.CapacityRank) And _
                Me.Image.Equals(other.Image) And Me.Metafile.Equals(other.Metafile)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.No.GetHashCode Xor _
                Me.UnitType.GetHashCode Xor Me.Name.GetHashCode Xor Me.CapacityRank.GetHashCode Xor _
                Me.Image.GetHashCode Xor Me.Metafile.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As PmvModel, ByVal y As PmvModel) As Boolean
            ' Two Nothing operands are equal. Otherwise the left operand's Equals decides, and it
            ' returns False for a Nothing right operand.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As PmvModel, ByVal y As PmvModel) As Boolean
            Return Not (x = y)
        End Operator
#End Region
    End Class

    Public Class PmvModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of PmvModel)
        Implements ICloneable

        Public Function Clone() As PmvModelCollection
            Return CType(CloneableClone(), PmvModelCollection)
        End Function

        ''' <summary>
        ''' Each entry is cloned into the new collection in its original order.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim r As New PmvModelCollection
            For Each m As PmvModel In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function

    End Class

End Namespace
