' Loads a list of organizations, each holding its own file mappings, from the path given by the
' "Mapping" app setting, and returns the mappings for one organization identifier. A path ending
' in ".xml" is deserialized directly. Any other path is read whole, decrypted with
' RijndaelManager, and the decrypted bytes are deserialized from memory. Load has to run before
' GetFileMapping, which walks the loaded collection.
Option Explicit On

Imports System
Imports System.IO
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util
Imports PSC.Framework.Serialization
Imports PSC.Framework.Security.Cryptography

Namespace Manager

    ''' <summary>
    ''' 文件映射管理器
    ''' </summary>
    Public Class FileMappingManager

        Private _path As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Mapping"))

        Private _collection As OrganizeCollection

        ''' <summary>
        ''' 加载
        ''' </summary>
        Public Sub Load()
            ' Load works once per instance; later calls keep the first result.
            If Not _collection Is Nothing Then
                Return
            End If
            ' The extension check ignores case, so ".XML" also takes the plain XML branch.
            If _path.EndsWith(".xml", StringComparison.InvariantCultureIgnoreCase) Then
                Dim serializer As New XmlFileSerializer(Of OrganizeCollection)()
                _collection = serializer.Deserialize(_path)
            Else
                Using stream As New FileStream(_path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using decryptedStream As New MemoryStream()
                        ' The buffer is sized to the full file length, so the whole encrypted file
                        ' is held in memory at once.
                        Dim encryptedBuffer(stream.Length - 1) As Byte
                        stream.Read(encryptedBuffer, 0, encryptedBuffer.Length)

                        Dim cryptography As New RijndaelManager()
                        cryptography.Decrypt(decryptedStream, encryptedBuffer, "<DECRYPTION_KEY>")

                        ' The decrypted bytes are copied into a new stream positioned at the
                        ' start, so the serializer reads the document from its beginning.
                        Using memoryStream As New MemoryStream(decryptedStream.ToArray())
                            Dim serializer As New XmlFileSerializer(Of OrganizeCollection)()
                            _collection = serializer.Deserialize(memoryStream)
                        End Using
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' 根据组织识别码获取文件映射
        ''' </summary>
        ''' <param name="identifier">组织识别码</param>
        ''' <returns>文件映射集合</returns>
        Public Function GetFileMapping(ByVal identifier As String) As FileMappingCollection
            Dim item As OrganizeEntity
            For Each item In _collection.Items
                ' Matching is ordinal and case-sensitive; the first matching organization wins,
                ' and Nothing is returned when none matches.
                If String.Equals(item.Identifier, identifier) Then
                    Return item.Items
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
