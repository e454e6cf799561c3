' Describes one communication log file: its name, size, last write time, and whether it was
' downloaded or restored. Only ordering is defined here, by file name, so log lists sort by name
' regardless of size or date.
Namespace Entity


    ''' <summary>
    ''' 通信ログエンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LogEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IComparable, IComparable(Of LogEntity)

#Region "フィールド"

        ''' <summary>
        ''' ログのファイル名
        ''' </summary>
        ''' <remarks></remarks>
        Private _fileName As String = String.Empty


        ''' <summary>
        ''' ログのファイルサイズ
        ''' </summary>
        ''' <remarks></remarks>
        Private _size As Long = 0


        ''' <summary>
        ''' 最終書き込み日時
        ''' </summary>
        ''' <remarks></remarks>
        Private _lastWriteDate As Date = Date.MinValue


        ''' <summary>
        ''' ダウンロードしたログか
        ''' </summary>
        ''' <remarks></remarks>
        Private _isSuccess As Boolean = False


        ''' <summary>
        ''' リストアされたログか
        ''' </summary>
        ''' <remarks></remarks>
        Private _isRestore As Boolean = False

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' ログのファイル名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FileName() As String
            Get
                ' The only key of the sort order below.
                Return Me._fileName
            End Get
            Set(ByVal value As String)
                Me._fileName = value
            End Set
        End Property


        ''' <summary>
        ''' ログのファイルサイズ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Size() As Long
            Get
                Return Me._size
            End Get
            Set(ByVal value As Long)
                Me._size = value
            End Set
        End Property


        ''' <summary>
        ''' 最終書き込み日時
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property LastWriteDate() As Date
            Get
                ' Stays Date.MinValue until set, so an unset entry is older than any real time.
                Return Me._lastWriteDate
            End Get
            Set(ByVal value As Date)
                Me._lastWriteDate = value
            End Set
        End Property


        ''' <summary>
        ''' ダウンロードしたログか
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IsSuccess() As Boolean
            Get
                Return Me._isSuccess
            End Get
            Set(ByVal value As Boolean)
                Me._isSuccess = value
            End Set
        End Property


        ''' <summary>
        ''' リストアされたログか
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IsRestore() As Boolean
            Get
                Return Me._isRestore
            End Get
            Set(ByVal value As Boolean)
                Me._isRestore = value
            End Set
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' 並び順を比較します
        ''' </summary>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            ' A Nothing argument and an object of another type both fail TryCast and raise
            ' ArgumentException.
            Dim other As LogEntity = TryCast(obj, LogEntity)

            If other Is Nothing Then
                Throw New ArgumentException("obj")
            End If

            ' Calls the typed overload, since other is a LogEntity.
            Return Me.CompareTo(other)

        End Function


        ''' <summary>
        ''' ログのファイルネームを比較し、並び順を返します
        ''' </summary>
        ''' <param name="other">対象オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As LogEntity) As Integer Implements System.IComparable(Of LogEntity).CompareTo
            ' Nothing as the other entry throws rather than sorting first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' String.Compare uses current-culture, case-sensitive comparison, so a.log sorts
            ' before b.log. A FileName of Nothing sorts before any text, and two Nothing names
            ' compare as 0. Size, date and the flags never affect the order, so entries with the
            ' same name compare as 0.
            Return String.Compare(Me.FileName, other.FileName)
        End Function

#End Region

    End Class


End Namespace
