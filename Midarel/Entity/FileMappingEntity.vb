' Describes one report file mapping: a location, a name, a search pattern, a monthly or daily
' report type, an operation and a memo. Every property carries a DefaultValue equal to its initial
' value, so XmlSerializer leaves out properties still at their defaults. Ordering checks Path,
' Name, SearchPattern and ReportType in turn, while equality and the hash use all six properties,
' so FileOperation and Memo affect equality but never the sort order.
Imports System.ComponentModel

Namespace Entity


    ''' <summary>
    ''' レポートファイルパス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FileMappingEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IComparable, IComparable(Of FileMappingEntity), IEquatable(Of FileMappingEntity)


#Region "フィールド"

        ''' <summary>
        ''' パス
        ''' </summary>
        ''' <remarks></remarks>
        Private _path As String = String.Empty


        ''' <summary>
        ''' ファイル名
        ''' </summary>
        ''' <remarks></remarks>
        Private _name As String = String.Empty


        ''' <summary>
        ''' レポートタイプ(月報 or 日報)
        ''' </summary>
        ''' <remarks></remarks>
        Private _reportType As ReportType = ReportType.None


        ''' <summary>
        ''' オペレーション
        ''' ※現在相違はないが後々相違が出た場合のために実装
        ''' </summary>
        ''' <remarks></remarks>
        Private _fileOperation As FileOperation = FileOperation.None


        ''' <summary>
        ''' ファイル検索パターン
        ''' </summary>
        ''' <remarks></remarks>
        Private _searchPattern As String = String.Empty


        ''' <summary>
        ''' 備考
        ''' </summary>
        ''' <remarks></remarks>
        Private _memo As String = String.Empty

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' パス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Path() As String
            Get
                ' FileMappingCollection uses this in two ways: SetFileMapping stores a full file
                ' path here, while GetFileMapping compares it as a suffix of a file's directory.
                Return Me._path
            End Get
            Set(ByVal value As String)
                Me._path = value
            End Set
        End Property


        ''' <summary>
        ''' ファイル名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property


        ''' <summary>
        ''' レポートタイプ(月報 or 日報)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(ReportType.None)> _
        Public Property ReportType() As ReportType
            Get
                Return Me._reportType
            End Get
            Set(ByVal value As ReportType)
                Me._reportType = value
            End Set
        End Property


        ''' <summary>
        ''' オペレーション
        ''' ※現在相違はないが後々相違が出た場合のために実装
        ''' </summary>
        ''' <value>オペレーション</value>
        ''' <returns>オペレーション</returns>
        ''' <remarks></remarks>
        <DefaultValue(FileOperation.None)> _
        Public Property FileOperation() As FileOperation
            Get
                Return Me._fileOperation
            End Get
            Set(ByVal value As FileOperation)
                Me._fileOperation = value
            End Set
        End Property


        ''' <summary>
        ''' ファイル検索パターン
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property SearchPattern() As String
            Get
                ' Holds either "*", which GetFileMapping accepts for any file, or a regular
                ' expression matched against the file name while ignoring case.
                Return Me._searchPattern
            End Get
            Set(ByVal value As String)
                Me._searchPattern = value
            End Set
        End Property


        ''' <summary>
        ''' 備考
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Memo() As String
            Get
                Return Me._memo
            End Get
            Set(ByVal value As String)
                Me._memo = value
            End Set
        End Property

#End Region


#Region "メソッド"

        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Public Shadows Function Clone() As FileMappingEntity
            ' Returns a typed result and hides the base Clone. FileMappingCollection.Clone calls
            ' this for each entry.
            Return DirectCast(Me.ShallowClone(), FileMappingEntity)
        End Function


        ''' <summary>
        ''' IComparable.CompareTo実装
        ''' </summary>
        ''' <param name="obj">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

            ' Nothing and objects of other types both fail TryCast and raise ArgumentException.
            Dim other As FileMappingEntity = TryCast(obj, FileMappingEntity)

            If other Is Nothing Then
                Throw New ArgumentException("obj")
            End If

            ' Resolves to the typed overload because other is a FileMappingEntity.
            Return Me.CompareTo(other)

        End Function


        ''' <summary>
        ''' 全く同一の要素であるかを返す
        ''' </summary>
        ''' <param name="obj">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Nothing or another type counts as unequal.
            Dim other As FileMappingEntity = TryCast(obj, FileMappingEntity)

            If other Is Nothing Then
                Return False
            End If

            Return Me.Equals(other)

        End Function


        ''' <summary>
        ''' IComparable(Of FileMappingEntity).CompareTo実装
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function CompareTo(ByVal other As FileMappingEntity) As Integer Implements System.IComparable(Of FileMappingEntity).CompareTo

            ' Comparing against Nothing throws rather than placing Nothing first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            Dim returnValue As Integer

            ' String.CompareTo compares by current culture, so case and accents follow culture
            ' rules rather than character codes. Each later key is checked only when every earlier
            ' one is 0.
            returnValue = Me.Path.CompareTo(other.Path)

            If Not returnValue = 0 Then
                Return returnValue
            End If

            returnValue = Me.Name.CompareTo(other.Name)

            If Not returnValue = 0 Then
                Return returnValue
            End If

            returnValue = Me.SearchPattern.CompareTo(other.SearchPattern)

            If Not returnValue = 0 Then
                Return returnValue
            End If

            ' Reached only when Path, Name and SearchPattern all tie. For example, two Daily
            ' entries with the same name and pattern are ordered by ReportType's underlying value.
            ' A 0 here does not imply Equals, since FileOperation and Memo are never compared.
            Return Me.ReportType.CompareTo(other.ReportType)

        End Function


        ''' <summary>
        ''' IEquatable(Of FileMappingEntity).Equals実装
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As FileMappingEntity) As Boolean Implements System.IEquatable(Of FileMappingEntity).Equals

            If other Is Nothing Then
                Return False
            End If

            ' Uses ordinal, case-sensitive String.Equals, unlike the culture-based ordering above,
            ' and And evaluates all six comparisons. A Nothing string on this instance throws
            ' NullReferenceException; one on other only yields False.
            Return (Me.Path.Equals(other.Path) And _
                    Me.Name.Equals(other.Name) And _
                    Me.ReportType.Equals(other.ReportType) And _
                    Me.FileOperation.Equals(other.FileOperation) And _
                    Me.SearchPattern.Equals(other.SearchPattern) And _
                    Me.Memo.Equals(other.Memo))

        End Function


        ''' <summary>
        ''' ハッシュ値を返す
        ''' </summary>
        ''' <returns>ハッシュ値</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of the same six properties that Equals compares, so equal entries
            ' hash alike. The hash changes whenever a property does.
            Return Me.Path.GetHashCode Xor _
                   Me.Name.GetHashCode Xor _
                   Me.ReportType.GetHashCode Xor _
                   Me.FileOperation.GetHashCode Xor _
                   Me.SearchPattern.GetHashCode Xor _
                   Me.Memo.GetHashCode
        End Function


        ''' <summary>
        ''' 等しい場合は、ture、異なる場合はfalseを返す
        ''' </summary>
        ''' <param name="x">対象オブジェクト</param>
        ''' <param name="y">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal x As FileMappingEntity, ByVal y As FileMappingEntity) As Boolean
            ' ReferenceEquals keeps this operator from calling itself, and Nothing equals only
            ' Nothing.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            ' Equals turns a Nothing y into False.
            Return x.Equals(y)
        End Operator


        ''' <summary>
        ''' 異なる場合、ture、等しい場合は、falseを返す
        ''' </summary>
        ''' <param name="x">対象オブジェクト</param>
        ''' <param name="y">対象オブジェクト</param>
        ''' <returns>判断結果</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal x As FileMappingEntity, ByVal y As FileMappingEntity) As Boolean
            ' Always the negation of =.
            Return Not (x = y)
        End Operator

#End Region


    End Class


End Namespace
