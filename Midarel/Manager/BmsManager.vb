' Loads and saves a BmsCollection as an XML file. The path comes either from the constructor or
' from the application directory combined with the "System" app setting. The Get* helpers look up
' entries by system and server type. Each one re-reads and deserializes the file on every call
' instead of caching.
Namespace Manager

    Public Class BmsManager

#Region "フィールド"

        Private _path As String

#End Region

#Region "メソッド"

#Region "コンストラクタ"

        Public Sub New()
            ' Combines the application path with the file name held in the "System" app setting.
            _path = System.IO.Path.Combine(PSC.Framework.Util.AppUtils.GetAppPath, PSC.Framework.Util.AppUtils.GetAppSetting("System"))
        End Sub

        Public Sub New(ByVal path As String)
            _path = path
        End Sub

#End Region

#Region "public"

        Public Function Read() As Entity.BmsCollection
            Return Me.Read(_path)
        End Function

        Public Function Read(ByVal path As String) As Entity.BmsCollection
            Dim serializer As New PSC.Framework.Serialization.XmlFileSerializer(Of Entity.BmsCollection)
            Dim value As Entity.BmsCollection = serializer.Deserialize(path)
            ' A failed or empty deserialization is reported as InvalidOperationException, so
            ' callers never receive Nothing from Read.
            If (value Is Nothing) Then
                Throw New InvalidOperationException
            Else
                Return value
            End If
        End Function

        Public Sub Write(ByVal collection As Entity.BmsCollection)
            Me.Write(_path, collection)
        End Sub

        ''' <summary>
        ''' Serializes the collection to the given path.
        ''' </summary>
        Public Sub Write(ByVal path As String, ByVal collection As Entity.BmsCollection)
            Dim serializer As New PSC.Framework.Serialization.XmlFileSerializer(Of Entity.BmsCollection)
            serializer.Serialize(path, collection)
        End Sub

#Region "バックワードコンパチビリティ処理(CYDENIX)"

        Public Function GetBmsEntity(ByVal systemType As SystemTypes) As Entity.BmsEntity
            Return Me.Read().GetEntity(systemType)
        End Function

        Public Function GetBmsEntity(ByVal systemType As SystemTypes, ByVal serverType As ServerTypes) As Entity.BmsEntity
            Return Me.Read().GetEntity(systemType, serverType)
        End Function

        Public Function GetBmsCollection(ByVal systemType As SystemTypes) As Entity.BmsCollection
            Return Me.Read().GetCollection(systemType)
        End Function

#End Region

#End Region

#End Region

    End Class

End Namespace
