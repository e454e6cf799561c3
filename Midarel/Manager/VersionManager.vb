' Loads version entries from an XML file and looks them up by system type and system version. The
' path defaults to the "Version" app setting under the application path unless one is passed to
' the constructor. Load must be called before GetVersion, which delegates the search to the
' collection.
Option Explicit On

Imports System
Imports System.IO
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util
Imports PSC.Framework.Serialization

Namespace Manager

    ''' <summary>
    ''' 版本管理器
    ''' </summary>
    Public Class VersionManager

        Private _path As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Version"))

        Private _collection As VersionCollection

        ''' <summary>
        ''' 初始化一个版本管理器
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' 初始化一个版本管理器
        ''' </summary>
        ''' <param name="path">版本信息文件路径</param>
        Public Sub New(ByVal path As String)
            ' The field initializer still runs before this body, so the default path is computed
            ' first and then replaced.
            _path = path
        End Sub

        ''' <summary>
        ''' 加载
        ''' </summary>
        Public Sub Load()
            Dim serializer As New XmlFileSerializer(Of VersionCollection)()
            _collection = serializer.Deserialize(_path)
            ' The sort runs only when deserialization produced a collection; with none, GetVersion
            ' throws on the Nothing field.
            If (_collection IsNot Nothing) Then
                _collection.Items.Sort()
            End If
        End Sub

        ''' <summary>
        ''' 根据系统类型和系统版本获取版本
        ''' </summary>
        ''' <param name="systemType">系统类型</param>
        ''' <param name="systemVersion">系统版本</param>
        ''' <returns>版本</returns>
        Public Function GetVersion(ByVal systemType As SystemTypes, ByVal systemVersion As String) As VersionEntity
            Return _collection.GetEntity(systemType, systemVersion)
        End Function

    End Class

End Namespace
