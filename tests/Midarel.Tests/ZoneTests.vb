Imports Midarel.Entity

''' <summary>
''' The zone tree and the name lists that the tree view and the grids are built from.
''' </summary>
Public Class ZoneTests

    ''' <summary>
    ''' The ModelNo only marks each unit, so the tests can read the list order from the numbers.
    ''' </summary>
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
        ' Number 1 is added twice; the first entry is expected, and a number with no entry gives
        ' String.Empty rather than Nothing.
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

        ' A is a direct child, B and C sit in the nested wing, and D follows it. The order 1, 2,
        ' 3, 4 shows the wing's units are listed in the wing's place.
        Assert.Equal(New Integer() {1, 2, 3, 4}, building.GetIndoorList().Select(Function(x) x.ModelNo).ToArray())
        ' A composite with no children gives an empty list, not Nothing.
        Assert.Empty(New ZoneComposite().GetIndoorList())
    End Sub

End Class
