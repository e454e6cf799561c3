' Reads report text files into ReportCollection objects and writes collections back out as text,
' both driven by a template picked by source type from the inherited Templates. Each template
' format item, keyed by area and an index name, says which property of the collection or of a
' report entity fills a header slot or column, and reflection reads or sets those properties. The
' public Output overloads chain: the stream overload reads a source file through a factory-made
' file stream and takes the source type from that stream's class name. The next overload builds
' the destination path under WorkDirectory, and the private one renders header and body text.
' GlobalizeParameter rewrites numbers and dates in invariant culture before they are written.
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports Midarel.Common.Util
Imports Midarel.File
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Util

Namespace Manager

    ''' <summary>
    ''' 报表文件读写(读取Report,输出任意类型的Report文件)
    ''' </summary>
    Partial Public Class ReportFileManager
        Inherits AbstractTemplateManager

        ''' <summary>
        ''' Base folder for every output file; Output builds destination paths from it, so it must
        ''' be set before anything is written.
        ''' </summary>
        Private _workDirectory As String

        ''' <summary>
        ''' 设置或取得工作目录
        ''' </summary>
        Public Property WorkDirectory() As String
            Get
                Return _workDirectory
            End Get
            Set(ByVal value As String)
                _workDirectory = value
            End Set
        End Property

#Region "Read"

        ''' <summary>
        ''' 从指定路径读取报表信息
        ''' </summary>
        ''' <param name="path">文件路径</param>
        ''' <param name="reportType">报表类型</param>
        ''' <param name="sourceType">厂商</param>
        ''' <param name="isHeaderOnly">是否只读取表头信息</param>
        ''' <returns>报表信息</returns>
        Public Function Read(ByVal path As String, ByVal reportType As ReportType, ByVal sourceType As String, ByVal isHeaderOnly As Boolean) As ReportCollection
            Dim result As New ReportCollection()
            Dim template As TemplateEntity = Templates.GetTemplate(sourceType)
            Dim encoding As Encoding = template.Encoding
            If TypeOf encoding Is UTF8Encoding Then
                '避免文件首加入UTF8的头文件
                encoding = New UTF8Encoding(False)
            End If

            '排序
            template.Items.Sort()
            ' The StreamReader still detects a byte order mark in the file, so the BOM-less UTF-8
            ' substitute only matters when no mark is present.
            Using streamReader As New StreamReader(path, encoding)
                ' Only monthly files carry metadata: their first two lines are split on "/" and
                ' the pieces are joined into one list that feeds header properties of the
                ' collection by position.
                If reportType = Midarel.ReportType.Monthly Then

                    ' The upper bound is the number of "{" pieces in the header format, giving one
                    ' more slot than pieces; e.g. "{0}/{1}" splits into 3 pieces, so indexes 0 to
                    ' 3 are tried and indexes without a format item are skipped.
                    Dim formatValues(template.Items.GetFormatValue(FormatAreas.Header, "-1").Split("{"c).Length) As Object
                    '排除第0,1行数据
                    Dim metaList As New List(Of String)()
                    metaList.AddRange(streamReader.ReadLine().Split("/"c))
                    metaList.AddRange(streamReader.ReadLine().Split("/"c))

                    ' Index i selects both the header format item named i and the i-th metadata
                    ' piece; if a format item exists for an index past the end of the metadata
                    ' list, metaList(i) throws.
                    For i As Integer = 0 To formatValues.Length - 1
                        Dim item As FormatEntity = template.Items.GetFormat(FormatAreas.Header, i.ToString())
                        If item Is Nothing Then Continue For
                        Dim propertyName As String = item.Value
                        Dim propertyArray() As String = Nothing
                        ' A format value such as "Name,format" holds a property name plus a
                        ' directive; IndexOf > 0 means a leading comma is not treated as a
                        ' separator, and only the first piece names the property.
                        If propertyName.IndexOf(",") > 0 Then
                            propertyArray = StringUtils.SplitData(propertyName, ",", """")
                            propertyName = propertyArray(0)
                        End If
                        ' ConvertValue turns the text into the item's declared type before
                        ' reflection assigns it to the collection.
                        ReflectionUtils.SetPropertyValue(propertyName, result, ConvertValue(metaList(i), item.Type))
                    Next
                End If

                ' Header-only callers stop here; for a non-monthly report nothing has been read,
                ' so the collection comes back empty.
                If isHeaderOnly Then
                    Return result
                End If

                '用工厂创建实例
                Dim factory As ReportFactory = New ReportFactory()

                Do While Not streamReader.EndOfStream
                    ' Each remaining line is one record split on the first character of the
                    ' template separator; column i maps to the Field format item named i, and
                    ' columns without one are ignored.
                    Dim fields() As String = streamReader.ReadLine().Split(template.Separator(0))
                    ' A new entity is made per line, typed by source and report type, so each
                    ' record keeps its own values.
                    Dim report As ReportEntity = factory.CreateReport(sourceType, reportType)

                    For i As Integer = 0 To fields.Length - 1
                        Dim item As FormatEntity = template.Items.GetFormat(FormatAreas.Field, i.ToString())

                        If item Is Nothing Then Continue For
                        Dim propertyName As String = item.Value
                        Dim propertyArray() As String = Nothing
                        If propertyName.IndexOf(",") > 0 Then
                            propertyArray = StringUtils.SplitData(propertyName, ",", """")
                            propertyName = propertyArray(0)
                        End If
                        ReflectionUtils.SetPropertyValue(propertyName, report, ConvertValue(fields(i), item.Type))
                    Next

                    result.Items.Add(report)
                Loop
            End Using

            Return result
        End Function

#End Region

#Region "Write"

        ''' <summary>
        ''' 在指定路径写入文件
        ''' </summary>
        ''' <param name="path">文件路径</param>
        ''' <param name="reportType">报表类型</param>
        Public Sub Output(ByVal path As String, ByVal reportType As ReportType)
            ' Passing Nothing leaves the factory to open the file from the path alone.
            Output(path, reportType, Nothing)
        End Sub

        ''' <summary>
        ''' 在指定路径和流中写入文件
        ''' </summary>
        ''' <param name="path">文件路径</param>
        ''' <param name="reportType">报表类型</param>
        ''' <param name="localStream">流</param>
        Public Sub Output(ByVal path As String, ByVal reportType As ReportType, ByVal localStream As Stream)
            Dim fileStreamFactory As New FileStreamFactory()
            Dim collection As New ReportCollection()
            Dim sourceType As String = String.Empty
            Using fileStream As Midarel.File.AbstractFileStream = fileStreamFactory.CreateFileStream(reportType, path, localStream)
                ' The factory returns Nothing for a report type or file it does not handle, and
                ' then nothing is written.
                If fileStream Is Nothing Then Return
                ' Meter reader streams need their specialized collection subclass, so the default
                ' collection is swapped before reading.
                If TypeOf fileStream Is MeaterReaderFileStream Then
                    collection = New MeaterReaderCollection()
                End If

                fileStream.Read(collection)

                '根据FileStream获取对应的厂商
                sourceType = fileStream.GetType().Name.Replace("FileStream", String.Empty)
            End Using

            Output(path, reportType, sourceType, collection)
        End Sub

        ''' <summary>
        ''' 在指定路径以指定的模板写入文件
        ''' </summary>
        ''' <param name="path">文件路径</param>
        ''' <param name="reportType">报表类型</param>
        ''' <param name="sourceType">厂商</param>
        ''' <param name="collection">报表集合</param>
        Public Sub Output(ByVal path As String, ByVal reportType As ReportType, ByVal sourceType As String, ByVal collection As ReportCollection)
            Dim template As TemplateEntity = Templates.GetTemplate(sourceType)
            ' Default destination is WorkDirectory plus the source file name without extension
            ' plus the template extension, e.g. path "C:\in\R01.csv" with Extension ".txt" gives
            ' "<work>\R01.txt".
            Dim destinatePath As String = String.Format("{0}\{1}{2}", _workDirectory, System.IO.Path.GetFileNameWithoutExtension(path), template.Extension)
            ' The report type's numeric value indexes the template's Directory list; e.g. if the
            ' type's value is 1 and Directory(1) is "M", the file goes to "<work>\M\R01.txt",
            ' while a short list or an empty entry keeps the default.
            If (template.Directory.Count > reportType) AndAlso (Not String.IsNullOrEmpty(template.Directory(reportType))) Then
                destinatePath = String.Format("{0}\{1}\{2}", _workDirectory, template.Directory(reportType), System.IO.Path.GetFileName(destinatePath))
            End If
            ' The target folder is created first so opening the StreamWriter does not fail on a
            ' missing directory.
            If Not IO.Directory.Exists(System.IO.Path.GetDirectoryName(destinatePath)) Then
                IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(destinatePath))
            End If
            Output(destinatePath, reportType, template, collection)
        End Sub

        ''' <summary>
        ''' 把报表写入指定路径的文件
        ''' </summary>
        Private Sub Output(ByVal path As String, ByVal reportType As ReportType, ByVal template As TemplateEntity, ByVal collection As ReportCollection)
            Dim encoding As Encoding = template.Encoding
            If TypeOf encoding Is UTF8Encoding Then
                '避免文件首加入UTF8的头文件
                encoding = New UTF8Encoding(False)
            End If

            '排序
            template.Items.Sort()
            ' False overwrites any existing file at the destination.
            Using streamWriter As New StreamWriter(path, False, encoding)
                Dim fieldValues() As String
                Dim outputContent As String
                ' Every report type except daily gets a header block; daily output is body rows
                ' only.
                If reportType <> Midarel.ReportType.Daily Then

                    ' Sized like the reader's array, one slot more than the "{" pieces of the
                    ' header format, so every placeholder in that format gets an argument.
                    Dim headerValues(template.Items.GetFormatValue(FormatAreas.Header, "-1").Split("{"c).Length) As Object
                    Dim formatItem As FormatEntity
                    For index As Integer = 0 To headerValues.Length - 1
                        formatItem = template.Items.GetFormat(FormatAreas.Header, index.ToString())
                        If formatItem Is Nothing Then Continue For
                        Dim propertyName As String = formatItem.Value
                        Dim propertyArray() As String = Nothing
                        If propertyName.IndexOf(",") > 0 Then
                            propertyArray = StringUtils.SplitData(propertyName, ",", """")
                            propertyName = propertyArray(0)
                        End If
                        ' Header values come from properties of the collection itself, not from
                        ' its items.
                        headerValues(index) = ReflectionUtils.GetPropertyValue(propertyName, collection)
                        ' A directive after the comma makes ManufactureValue reshape the text
                        ' using the format item's SubValue.
                        If (Not propertyArray Is Nothing) AndAlso (propertyArray.Length > 1) Then
                            headerValues(index) = ManufactureValue(propertyArray(1), headerValues(index).ToString(), formatItem.SubValue, False)
                        End If
                    Next
                    ' In the header a literal "\t" in the template becomes a line break, while in
                    ' body rows it becomes a tab.
                    outputContent = String.Format(template.Items.GetFormatValue(FormatAreas.Header, "-1"), headerValues)
                    streamWriter.Write(outputContent.Replace("\t", vbCrLf))
                End If

                '生成Body
                fieldValues = template.Items.GetFormatValue(FormatAreas.Body, "-1").Split("{"c)
                ' fieldValues is sized from the body format's "{" pieces and reused as the
                ' argument array for every row; each slot that has a Field format item is
                ' overwritten per row.
                For Each item As ReportEntity In collection.Items
                    Dim formatItem As FormatEntity
                    For index As Integer = 0 To fieldValues.Length - 1
                        formatItem = template.Items.GetFormat(FormatAreas.Field, index.ToString())
                        If formatItem Is Nothing Then Continue For
                        Dim propertyName As String = formatItem.Value
                        Dim propertyArray() As String = Nothing
                        If propertyName.IndexOf(",") > 0 Then
                            propertyArray = StringUtils.SplitData(propertyName, ",", """")
                            propertyName = propertyArray(0)
                        End If
                        fieldValues(index) = ReflectionUtils.GetPropertyValue(propertyName, item).ToString()
                        If (Not propertyArray Is Nothing) AndAlso (propertyArray.Length > 1) Then
                            fieldValues(index) = ManufactureValue(propertyArray(1), fieldValues(index), formatItem.SubValue, False)
                            ' With a "format" directive, SubValue(0) is also used as the number or
                            ' date format string in GlobalizeParameter.
                            If String.Equals(propertyArray(1).ToLower(), "format") Then
                                GlobalizeParameter(formatItem.Type, fieldValues(index), formatItem.SubValue(0))
                            Else
                                GlobalizeParameter(formatItem.Type, fieldValues(index))
                            End If
                        Else
                            GlobalizeParameter(formatItem.Type, fieldValues(index))
                        End If
                    Next
                    outputContent = String.Format(template.Items.GetFormatValue(FormatAreas.Body, "-1"), fieldValues)
                    outputContent = outputContent.Replace("\t", vbTab)
                    ' Trims trailing tabs: while the row, ignoring CRLFs, ends in a tab, a row
                    ' ending in CRLF has all its CRLFs removed, loses its last character and gets
                    ' one CRLF back; otherwise the last character is dropped, e.g. "a\tb\t\t" +
                    ' CRLF becomes "a\tb" + CRLF.
                    While (outputContent.Replace(vbCrLf, String.Empty).EndsWith(vbTab))
                        If outputContent.EndsWith(vbCrLf) Then
                            outputContent = outputContent.Replace(vbCrLf, String.Empty)
                            outputContent = String.Concat(outputContent.Substring(0, outputContent.Length - 1), vbCrLf)
                        Else
                            outputContent = outputContent.Substring(0, outputContent.Length - 1)
                        End If
                    End While
                    streamWriter.Write(outputContent)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' 根据类型把字符串表示的值转换为全球化(主要是浮点型的点号和日期格式)
        ''' </summary>
        ''' <param name="type">数据类型</param>
        ''' <param name="value">字符串表示的值</param>
        Private Sub GlobalizeParameter(ByVal type As String, ByRef value As String)
            ' An empty format makes the overload below use each type's default invariant text
            ' form.
            GlobalizeParameter(type, value, String.Empty)
        End Sub

        ''' <summary>
        ''' 根据类型把字符串表示的值转换为全球化(主要是浮点型的点号和日期格式)
        ''' </summary>
        ''' <param name="type">数据类型</param>
        ''' <param name="value">字符串表示的值</param>
        ''' <param name="format">格式化字符串</param>
        Private Sub GlobalizeParameter(ByVal type As String, ByRef value As String, ByVal format As String)
            ' The type name is compared ignoring case; only single, double and datetime are
            ' rewritten, and other types or text that fails to parse are left unchanged.
            Select Case type.ToLower()
                Case "single"
                    Dim result As Single
                    ' Parsing uses the current culture and output uses the invariant culture, e.g.
                    ' "1,5" under a comma-decimal culture is written as "1.5".
                    If Single.TryParse(value, result) Then
                        result = Single.Parse(value)
                        If String.IsNullOrEmpty(format) Then
                            value = result.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            value = result.ToString(format, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                    End If
                Case "double"
                    Dim result As Double
                    If Double.TryParse(value, result) Then
                        result = Double.Parse(value)
                        If String.IsNullOrEmpty(format) Then
                            value = result.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            value = result.ToString(format, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                    End If
                Case "datetime"
                    Dim result As DateTime
                    ' Dates are likewise parsed in the current culture and written in invariant
                    ' form, or with the given format string.
                    If DateTime.TryParse(value, result) Then
                        result = DateTime.Parse(value)
                        If String.IsNullOrEmpty(format) Then
                            value = result.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            value = result.ToString(format, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                    End If
            End Select
        End Sub

#End Region

    End Class

End Namespace
