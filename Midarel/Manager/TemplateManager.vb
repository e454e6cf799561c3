' Loads and saves template collections as XML files. The parameterless Load reads the file named
' by the "Template" app setting, and the SystemTypes overload takes its path from BmsManager's
' entry for that system. Both resolve the path against the application path and hand it to the
' path overload. That overload returns Nothing when the file is missing, so callers must check the
' result.
Option Explicit On

Imports System
Imports System.IO
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util
Imports PSC.Framework.Serialization

Namespace Manager

    ''' <summary>
    ''' 模板管理器
    ''' </summary>
    Public Class TemplateManager

#Region "Methods"

        ''' <summary>
        ''' 加载
        ''' </summary>
        ''' <returns>模板集合</returns>
        Public Function Load() As TemplateCollection
            Dim path As String = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Template"))
            Return Load(path)
        End Function

        ''' <summary>
        ''' 根据系统类型加载
        ''' </summary>
        ''' <param name="systemType">系统类型</param>
        ''' <returns>模板</returns>
        Public Function Load(ByVal systemType As SystemTypes) As TemplateCollection
            Dim bmsPath As String = (New BmsManager()).GetBmsEntity(systemType).TemplateFilePath
            ' Path.Combine returns bmsPath unchanged when it is already an absolute path.
            Dim path As String = System.IO.Path.Combine(AppUtils.GetAppPath(), bmsPath)
            Return Load(path)
        End Function

        ''' <summary>
        ''' 加载
        ''' </summary>
        ''' <param name="path">路径</param>
        ''' <returns>模板集合</returns>
        Public Function Load(ByVal path As String) As TemplateCollection
            Dim result As TemplateCollection = Nothing
            If System.IO.File.Exists(path) Then
                Dim serializer As New XmlFileSerializer(Of TemplateCollection)()
                result = serializer.Deserialize(path)
            End If

            Return result
        End Function

        ''' <summary>
        ''' 保存
        ''' </summary>
        ''' <param name="path">路径</param>
        ''' <param name="collection">模板集合</param>
        Public Sub Save(ByVal path As String, ByVal collection As TemplateCollection)
            Dim serializer As New XmlFileSerializer(Of TemplateCollection)()
            ' Save writes to the given path as is, without combining it with the application path.
            serializer.Serialize(path, collection)
        End Sub

#End Region

    End Class

End Namespace
