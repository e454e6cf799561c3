' Looks up equipment models by frequency, or by frequency and customer, from the XML file named by
' the "Model" app setting under the application path. Both Read overloads call ReadXml first,
' which deserializes the file into a shared collection only when none is loaded yet and then sorts
' it. The binary searches in Read depend on that sort order and on how EquipmentEntity compares
' itself. Write serializes the shared collection back to the same file and refuses to run when
' nothing has been loaded.
Option Explicit On

Imports System
Imports System.IO
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util
Imports PSC.Framework.Serialization

Namespace Manager

    ''' <summary>
    ''' 设备机型管理类
    ''' </summary>
    Public Class EquipmentManager

        ''' <summary>
        ''' Shared by all instances and filled on first use; once set it is not reloaded, so later
        ''' changes to the file are not seen by this process.
        ''' </summary>
        Private Shared _collection As EquipmentCollection

        ''' <summary>
        ''' 根据频率获取设备信息
        ''' </summary>
        ''' <param name="frequency">频率</param>
        ''' <returns>设备</returns>
        Public Function Read(ByVal frequency As Integer) As EquipmentEntity
            ReadXml()
            ' The probe entity carries only the frequency; BinarySearch returns a negative index
            ' when no item compares equal, and that case throws instead of returning Nothing.
            Dim index As Integer = _collection.Items.BinarySearch(New EquipmentEntity(frequency))
            If index < 0 Then
                Throw New ApplicationException()
            End If
            Return _collection.Items(index)
        End Function

        ''' <summary>
        ''' 根据频率和客户名称获取设备信息
        ''' </summary>
        ''' <param name="frequency">频率</param>
        ''' <param name="customer">客户名称</param>
        ''' <returns>设备</returns>
        Public Function Read(ByVal frequency As Integer, ByVal customer As String) As EquipmentEntity
            ReadXml()
            ' The probe sets both frequency and customer, so whether the customer takes part in
            ' matching is decided by EquipmentEntity's comparison.
            Dim index As Integer = _collection.Items.BinarySearch(New EquipmentEntity() With {.Frequency = frequency, .Customer = customer})
            If index < 0 Then
                Throw New ApplicationException()
            End If
            Return _collection.Items(index)
        End Function

        ''' <summary>
        ''' 加载信息
        ''' </summary>
        Private Sub ReadXml()
            If _collection Is Nothing Then
                Dim filePath As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Model"))
                Dim serializer As New XmlFileSerializer(Of EquipmentCollection)()
                _collection = serializer.Deserialize(filePath)
                ' This sort is what makes the BinarySearch calls in both Read overloads valid.
                _collection.Items.Sort()
            End If
        End Sub

        ''' <summary>
        ''' 写数据
        ''' </summary>
        Private Sub Write()
            ' Without a loaded collection there is nothing to write, so this throws rather than
            ' serializing Nothing over the file.
            If _collection Is Nothing Then
                Throw New ApplicationException()
            End If
            WriteXml()
        End Sub

        ''' <summary>
        ''' 写数据
        ''' </summary>
        Private Sub WriteXml()
            Dim filePath As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Model"))
            Dim serializer As New XmlFileSerializer(Of EquipmentCollection)()
            serializer.Serialize(filePath, _collection)
        End Sub

    End Class

End Namespace
