Imports Midarel.Entity
Imports Midarel.Manager

''' <summary>
''' The lookups and the order of the Template file's entries that the DEF readers and writers rely on.
''' </summary>
Public Class TemplateTests
    Implements IDisposable

    ''' <summary>
    ''' The entries are out of order: Unit 10 comes before Unit 1, and the Data entry sits between
    ''' Unit entries. The sort test depends on this.
    ''' </summary>
    Private Const TemplateXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<TemplateCollection><Items>" &
        "<Template Name=""Floor"" FileName=""FLOOR_NAME.DEF"" Charset=""utf-8""><Items>" &
        "<Format Area=""Unit"" Key=""10"" Type=""string""><Value>Memo</Value></Format>" &
        "<Format Area=""Unit"" Key=""1"" Type=""string""><Value>Name,length</Value></Format>" &
        "<Format Area=""Data""><Value>{0}&#9;{1}&#xD;&#xA;</Value></Format>" &
        "<Format Area=""Unit"" Key=""0"" Type=""integer""><Value>No</Value></Format>" &
        "</Items></Template></Items>" &
        "</TemplateCollection>"

    ''' <summary>
    ''' A unique file in the temp folder for each test instance, deleted in Dispose, so tests
    ''' neither share nor leave a file.
    ''' </summary>
    Private ReadOnly _path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-Template.xml")

    Public Sub New()
        File.WriteAllText(_path, TemplateXml)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(_path)
    End Sub

    <Fact>
    Public Sub LookupsFindTheEntryOfAreaAndKeyOrGiveNothing()
        Dim templates As TemplateCollection = New TemplateManager().Load(_path)
        Dim template As TemplateEntity = templates.GetTemplate("Floor")

        ' The whole-area entry (key "-1"): the line format, line break kept.
        Assert.Equal("{0}" & vbTab & "{1}" & vbCrLf, template.GetTemplateValue(FormatAreas.Data, "-1"))
        ' The area-only overload gives the same Value as asking for key "-1".
        Assert.Equal(template.GetTemplateValue(FormatAreas.Data, "-1"), template.Items.GetFormatValue(FormatAreas.Data))
        Assert.Equal("Name,length", template.Items.GetFormat(FormatAreas.Unit, "1").Value)
        ' Template names match case-sensitively, so "floor" finds nothing.
        Assert.Null(templates.GetTemplate("floor"))
        Assert.Null(template.Items.GetFormat(FormatAreas.Unit, "2"))
        ' The fixture has no Total entry, so its value is Nothing rather than an empty string.
        Assert.Null(template.Items.GetFormatValue(FormatAreas.Total))
        ' A missing file is expected to give Nothing, not an exception.
        Assert.Null(New TemplateManager().Load(_path & ".missing"))
    End Sub

    <Fact>
    Public Sub SortOrdersByAreaThenNumericKey()
        Dim template As TemplateEntity = New TemplateManager().Load(_path).GetTemplate("Floor")
        template.Items.Sort()

        ' Data sorts before Unit, and the Data entry, written without a Key, is listed with key
        ' -1.
        Assert.Equal(New String() {"Data -1", "Unit 0", "Unit 1", "Unit 10"},
                     template.Items.Select(Function(x) x.Area.ToString() & " " & x.Key).ToArray())
    End Sub

End Class
