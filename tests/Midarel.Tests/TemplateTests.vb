Imports Midarel.Entity
Imports Midarel.Manager

''' <summary>
''' The Template file as the DEF readers and writers use it.
''' </summary>
Public Class TemplateTests
    Implements IDisposable

    Private Const TemplateXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<TemplateCollection><Items>" &
        "<Template Name=""Floor"" FileName=""FLOOR_NAME.DEF"" Charset=""utf-8"" LineComment=""#"" Separator=""&#9;"">" &
        "<Items>" &
        "<Format Area=""Unit"" Key=""10"" Type=""string""><Value>Memo</Value></Format>" &
        "<Format Area=""Unit"" Key=""1"" Type=""string""><Value>Name,length</Value><SubValue><Item>20</Item></SubValue></Format>" &
        "<Format Area=""Data""><Value>{0}&#9;{1}&#xD;&#xA;</Value><SubValue><Item>2</Item></SubValue></Format>" &
        "<Format Area=""Unit"" Key=""0"" Type=""integer""><Value>No</Value></Format>" &
        "</Items></Template></Items>" &
        "</TemplateCollection>"

    Private ReadOnly _path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-Template.xml")

    Public Sub New()
        File.WriteAllText(_path, TemplateXml)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(_path)
    End Sub

    <Fact>
    Public Sub ReadsATemplateEntryAndItsFormats()
        Dim template As TemplateEntity = New TemplateManager().Load(_path).GetTemplate("Floor")

        Assert.Equal("FLOOR_NAME.DEF", template.FileName)
        Assert.Equal("utf-8", template.Encoding.WebName)
        Assert.Equal("#", template.LineComment)
        Assert.Equal(vbTab, template.Separator)
        ' The whole-area entry: the line format (line break kept) and the column count.
        Assert.Equal("{0}" & vbTab & "{1}" & vbCrLf, template.GetTemplateValue(FormatAreas.Data, "-1"))
        Assert.Equal("2", template.GetTemplate(FormatAreas.Data).SubValue(0))
        Assert.Equal(template.GetTemplateValue(FormatAreas.Data, "-1"), template.Items.GetFormatValue(FormatAreas.Data))
        ' Column entries by index.
        Dim name As FormatEntity = template.Items.GetFormat(FormatAreas.Unit, "1")
        Assert.Equal("Name,length", name.Value)
        Assert.Equal("string", name.Type)
        Assert.Equal(New String() {"20"}, name.SubValue.ToArray())
        Assert.Same(name, template.GetTemplate(FormatAreas.Unit, "1"))
    End Sub

    <Fact>
    Public Sub SortOrdersByAreaThenNumericKey()
        Dim template As TemplateEntity = New TemplateManager().Load(_path).GetTemplate("Floor")
        template.Items.Sort()

        Assert.Equal(New String() {"Data -1", "Unit 0", "Unit 1", "Unit 10"},
                     template.Items.Select(Function(x) x.Area.ToString() & " " & x.Key).ToArray())
    End Sub

    <Fact>
    Public Sub MissingEntriesGiveNothing()
        Dim templates As TemplateCollection = New TemplateManager().Load(_path)

        Assert.Null(templates.GetTemplate("floor"))
        Dim template As TemplateEntity = templates.GetTemplate("Floor")
        Assert.Null(template.Items.GetFormat(FormatAreas.Unit, "2"))
        Assert.Null(template.GetTemplate(FormatAreas.Total))
        Assert.Null(template.Items.GetFormatValue(FormatAreas.Total))
        Assert.Null(New TemplateManager().Load(_path & ".missing"))
    End Sub

End Class
