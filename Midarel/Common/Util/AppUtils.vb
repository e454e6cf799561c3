' Builds a per-machine and a per-user application data folder of the form special folder\company
' name\product name, taking both names from the assembly info. Each method creates its folder on
' first use, so a returned path names an existing directory unless creation throws.
Namespace Common.Util

    ''' <summary>
    ''' Application Utility Class
    ''' </summary>
    ''' <remarks>
    ''' 應用程式工具類
    ''' </remarks>
    Public Class AppUtils
        Public Shared Function GetAllUsersAppDataPath() As String
            Dim path As String
            path = String.Format("{0}\{1}\{2}", _
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), _
            My.Application.Info.CompanyName, _
            My.Application.Info.ProductName)

            ' Directory.CreateDirectory also creates any missing parent folder, such as the
            ' company folder, in the same call.
            If Not IO.Directory.Exists(path) Then
                IO.Directory.CreateDirectory(path)
            End If

            Return path
        End Function

        Public Shared Function GetLocalUsersAppDataPath() As String
            Dim path As String
            path = String.Format("{0}\{1}\{2}", _
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), _
            My.Application.Info.CompanyName, _
            My.Application.Info.ProductName)

            If Not IO.Directory.Exists(path) Then
                IO.Directory.CreateDirectory(path)
            End If

            Return path
        End Function
    End Class
End Namespace
