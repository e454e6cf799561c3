' Builds SQL SELECT statements from table definitions loaded from the file named by the "Table"
' app setting. Load deserializes plain XML when the path ends in ".xml" and otherwise decrypts the
' file with RijndaelManager before deserializing it from memory. Load must run before GetCommand,
' which finds the definition matching a table name and report type. It then assembles the
' statement from the field, filter and order sections built by the private helpers.
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util
Imports PSC.Framework.Serialization
Imports PSC.Framework.Security.Cryptography

Namespace Manager

    ''' <summary>
    ''' SQL语句生成器
    ''' </summary>
    Public Class TableManager

        Private _path As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Table"))

        Private _tableCollection As TableCollection

        Public ReadOnly Property TableCollection() As TableCollection
            Get
                Return _tableCollection
            End Get
        End Property

        ''' <summary>
        ''' 加载
        ''' </summary>
        Public Sub Load()
            ' There is no already-loaded check here: each call reads the file again and replaces
            ' the collection.
            If _path.EndsWith(".xml", StringComparison.InvariantCultureIgnoreCase) Then
                Dim serializer As New XmlFileSerializer(Of TableCollection)()
                _tableCollection = serializer.Deserialize(_path)
            Else
                Using stream As New FileStream(_path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using decryptedStream As New MemoryStream()
                        ' The whole encrypted file is read into memory before decryption.
                        Dim encryptedBuffer(stream.Length - 1) As Byte
                        stream.Read(encryptedBuffer, 0, encryptedBuffer.Length)

                        Dim cryptography As New RijndaelManager()
                        cryptography.Decrypt(decryptedStream, encryptedBuffer, "<DECRYPTION_KEY>")

                        Using memoryStream As New MemoryStream(decryptedStream.ToArray())
                            Dim serializer As New XmlFileSerializer(Of TableCollection)()
                            _tableCollection = serializer.Deserialize(memoryStream)
                        End Using
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' 获取语句
        ''' </summary>
        ''' <param name="tableName">表名称</param>
        ''' <returns>SQL语句</returns>
        Public Function GetCommand(ByVal tableName As String, ByVal reportType As ReportType) As String
            Dim table As TableEntity
            For Each table In _tableCollection.Items
                ' Name matching is ordinal and case-sensitive; the first definition with that name
                ' and report type is used, and String.Empty is returned when none matches. E.g.
                ' fields A and B aliased bb, one filter "x=1" and a descending order on A give
                ' SELECT, "A," then "B AS bb", FROM, the table, "WHERE x=1", ORDER BY, "A desc"
                ' and ";", each on its own line.
                If (String.Equals(table.Name, tableName) AndAlso (table.ReportType = reportType)) Then
                    Dim strBuilder As New StringBuilder()
                    strBuilder.AppendLine("SELECT")
                    strBuilder.AppendLine(GetFieldSection(table))
                    strBuilder.AppendLine("FROM")
                    strBuilder.AppendLine(tableName)

                    ' WHERE and ORDER BY sections are added only when the definition has entries
                    ' for them.
                    If table.ExtractCollection.Count <> 0 Then
                        strBuilder.AppendLine(GetExtractSection(table))
                    End If

                    If table.OrderCollection.Count <> 0 Then
                        strBuilder.AppendLine("ORDER BY")
                        strBuilder.AppendLine(GetOrderSection(table))
                    End If
                    strBuilder.AppendLine(";")
                    Return strBuilder.ToString()
                End If
            Next

            Return String.Empty
        End Function

        ''' <summary>
        ''' 获取列段
        ''' </summary>
        ''' <param name="table">表格</param>
        ''' <returns>命令段</returns>
        Private Function GetFieldSection(ByVal table As TableEntity) As String
            ' A definition without fields selects every column.
            If table.FieldCollection.Count = 0 Then Return "*"

            Dim fieldItems As New List(Of String)()
            Dim field As FieldEntity
            For Each field In table.FieldCollection
                If String.IsNullOrEmpty(field.Alias) Then
                    fieldItems.Add(field.Name)
                Else
                    fieldItems.Add(String.Format("{0} AS {1}", field.Name, field.Alias))
                End If
            Next
            ' Fields are joined with a comma and a line break, so each selected column sits on its
            ' own line.
            Return String.Join("," & vbCrLf, fieldItems.ToArray())
        End Function

        ''' <summary>
        ''' 获取提取段
        ''' </summary>
        ''' <param name="table">表格</param>
        ''' <returns>命令段</returns>
        Private Function GetExtractSection(ByVal table As TableEntity) As String
            Dim extractItems As New List(Of String)()
            Dim extract As ExtractEntity
            For Each extract In table.ExtractCollection
                ' The first condition opens with WHERE and its own operator is not used; each
                ' later one is prefixed by its OperatorType text, e.g. "a=1" then "b=2" with an
                ' operator whose text is OR give "WHERE a=1 OR b=2".
                If extractItems.Count = 0 Then
                    extractItems.Add("WHERE " & extract.Name)
                Else
                    extractItems.Add(extract.OperatorType.ToString() & " " & extract.Name)
                End If
            Next

            Return String.Join(" ", extractItems.ToArray())
        End Function

        ''' <summary>
        ''' 获取排序段
        ''' </summary>
        ''' <param name="table">表格</param>
        ''' <returns>命令段</returns>
        Private Function GetOrderSection(ByVal table As TableEntity) As String
            Dim orderItems As New List(Of String)()
            Dim order As OrderEntity
            For Each order In table.OrderCollection
                ' Ascending keeps the bare column name; any other direction appends " desc".
                If order.SortDirection = SortDirection.Ascending Then
                    orderItems.Add(order.Name)
                Else
                    orderItems.Add(order.Name & " desc")
                End If
            Next

            Return String.Join(",", orderItems.ToArray())
        End Function

    End Class

End Namespace
