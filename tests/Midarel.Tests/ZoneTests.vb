Imports System.Xml.Serialization
Imports Midarel.Entity

''' <summary>
''' The zone tree and the name lists that the tree view and the grids are built from.
''' </summary>
Public Class ZoneTests

    Private Shared Function Indoor(ByVal modelNo As Integer, ByVal name As String) As IndoorSetting
        Dim setting As New IndoorSetting()
        setting.ModelNo = modelNo
        setting.Name = name
        Return setting
    End Function

    <Fact>
    Public Sub GetZoneNameFindsTheFirstEntryOfTheNumber()
        Dim names As New ZoneNameCollection()
        names.Add(New ZoneNameEntity() With {.No = 1, .Name = "1F"})
        names.Add(New ZoneNameEntity() With {.No = 2, .Name = "2F"})
        names.Add(New ZoneNameEntity() With {.No = 1, .Name = "Roof"})

        Assert.Equal("1F", names.GetZoneName(1))
        Assert.Equal("2F", names.GetZoneName(2))
        Assert.Equal(String.Empty, names.GetZoneName(3))
    End Sub

    <Fact>
    Public Sub GetIndoorListWalksNestedCompositesDepthFirst()
        Dim building As New ZoneComposite("Building")
        Dim wing As New ZoneComposite("Wing")
        wing.Children.Add(Indoor(2, "B"))
        wing.Children.Add(Indoor(3, "C"))
        building.Children.Add(Indoor(1, "A"))
        building.Children.Add(wing)
        building.Children.Add(Indoor(4, "D"))

        Assert.Equal(New Integer() {1, 2, 3, 4}, building.GetIndoorList().Select(Function(x) x.ModelNo).ToArray())
        Assert.Empty(New ZoneComposite().GetIndoorList())
    End Sub

    <Fact>
    Public Sub CloneCopiesTheWholeTree()
        Dim building As New ZoneComposite("Building")
        building.Children.Add(Indoor(1, "A"))
        Dim copy As ZoneComposite = DirectCast(building.Clone(), ZoneComposite)
        copy.GetIndoorList()(0).Name = "Changed"

        Assert.Equal("Building", copy.Name)
        Assert.Equal("A", building.GetIndoorList()(0).Name)
    End Sub

    <Fact>
    Public Sub SettingsIndoorSettingsFollowTheZoneTree()
        Dim settings As New Settings()
        settings.ZoneSetting.Children.Add(Indoor(7, "Hall"))

        Assert.Equal(New Integer() {7}, settings.IndoorSettings.Select(Function(x) x.ModelNo).ToArray())
        settings.ZoneSetting = New ZoneComposite("Other")
        Assert.Empty(settings.IndoorSettings)
    End Sub

    <Fact>
    Public Sub ZoneTreeSurvivesXmlSerialization()
        Dim building As New ZoneComposite("Building")
        Dim wing As New ZoneComposite("Wing")
        Dim unit As IndoorSetting = Indoor(5, "E")
        unit.FloorNo = 3
        unit.UnitType = UnitTypes.SMMS
        wing.Children.Add(unit)
        building.Children.Add(wing)

        Dim serializer As New XmlSerializer(GetType(ZoneComposite))
        Dim copy As ZoneComposite
        Using stream As New MemoryStream()
            serializer.Serialize(stream, building)
            stream.Position = 0
            copy = DirectCast(serializer.Deserialize(stream), ZoneComposite)
        End Using

        Dim read As IndoorSetting = copy.GetIndoorList().Single()
        Assert.Equal("Wing", copy.Children(0).Name)
        Assert.Equal(New Object() {5, "E", 3, UnitTypes.SMMS, True}, New Object() {read.ModelNo, read.Name, read.FloorNo, read.UnitType, read.IsMulti})
    End Sub

End Class
