Imports Midarel.Common.Util
Imports Midarel.Entity
Imports PSC.Framework.Serialization

''' <summary>
''' Equality, copies and XML round trips of the setting entities, the blocked-time windows and the
''' serial-number helpers.
''' </summary>
Public Class EntityTests

    ''' <summary>
    ''' Rewinding to position 0 is needed; otherwise Deserialize would start reading at the end of
    ''' the data just written.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(ByVal value As T) As T
        Dim serializer As New XmlFileSerializer(Of T)()
        Using stream As New MemoryStream()
            serializer.Serialize(stream, value)
            stream.Position = 0
            Return serializer.Deserialize(stream)
        End Using
    End Function

    <Fact>
    Public Sub EqualsComparesListsByValue()
        Dim humidifier As New HumidifierEntity() With {.No = 1, .Name = "H"}
        humidifier.CapacityRank.Add("100%")
        Dim indoor As New IndoorCapacity() With {.No = 2, .Name = "I"}
        indoor.CombinedModel.Add("A")
        indoor.OperationMode.Add("Cool")
        Dim outdoor As New OutdoorCapacity() With {.No = 3, .Name = "O"}
        outdoor.CombinedModel.Add("B")
        Dim remote As New RemoteController() With {.No = 4, .Name = "R"}
        remote.Images.Add("r.png")
        remote.Metafiles.Add("r.emf")
        Dim outdoorModel As New OutdoorModel() With {.No = 5}
        outdoorModel.Capacity.Add(outdoor)
        Dim indoorModel As New IndoorModel() With {.No = 6, .Name = "M", .ShortName = "M"}
        indoorModel.Capacity.Add(indoor)
        indoorModel.Remote.Add(remote)
        indoorModel.Humidifiers.Add(humidifier)

        ' Each entity must equal its clone under =, and the hash codes must match too. Equal
        ' values then hash alike, as dictionaries and sets require.
        Assert.True(humidifier = humidifier.Clone())
        Assert.Equal(humidifier.GetHashCode(), humidifier.Clone().GetHashCode())
        Assert.True(indoor = indoor.Clone())
        Assert.Equal(indoor.GetHashCode(), indoor.Clone().GetHashCode())
        Assert.True(outdoor = outdoor.Clone())
        Assert.Equal(outdoor.GetHashCode(), outdoor.Clone().GetHashCode())
        Assert.True(remote = remote.Clone())
        Assert.Equal(remote.GetHashCode(), remote.Clone().GetHashCode())
        Assert.True(outdoorModel = outdoorModel.Clone())
        Assert.Equal(outdoorModel.GetHashCode(), outdoorModel.Clone().GetHashCode())
        Assert.True(indoorModel = indoorModel.Clone())
        Assert.Equal(indoorModel.GetHashCode(), indoorModel.Clone().GetHashCode())

        ' Lists that differ still make the entities unequal.
        Dim other As RemoteController = remote.Clone()
        ' If the clone shared the Images list, remote would change as well and still compare
        ' equal. The False result shows the clone got its own list.
        other.Images(0) = "s.png"
        Assert.False(remote = other)
    End Sub

    <Fact>
    Public Sub CloneCopiesEverySetting()
        ' For TouchScreen0Series, the checks below expect the built-in controller to have 3 IO
        ' interfaces and 31 pulse interfaces, in the source and in the clone.
        Dim source As New Settings(SystemTypes.TouchScreen0Series)
        source.CountryType = CountryTypes.NorthAmerica
        source.ZoneNameSetting.FloorNames.Add(New ZoneNameEntity() With {.No = 1, .Name = "1F"})
        source.ZoneNameSetting.MonthlyReportTenants.Add(New ZoneNameEntity() With {.No = 2, .Name = "T2"})
        ' A non-default function on a built-in channel, so the clone check can tell a copied
        ' channel from a freshly built one.
        source.ControllerBuildInSetting.IOInterface(2).Channels(1).IOFunction = IOFunctions.DoorLock
        source.SystemSetting.IOKitCount = 1
        Dim kit As New IOKitInterface(2, SignalLogics.Positive)
        kit.Channels(1).IOFunction = IOFunctions.FireAlarm
        source.IOKitSettings.Add(kit)
        With source.SystemSetting
            .ControllerNo = ControllerNoTypes.No3
            .ControllerBuiltInIO = Permissions.Allowed
            .ScheduleSettingUnit = ScheduleSettingUnits.Area
            .PulseConstants = Permissions.NotAllowed
            .WholeBuildingDisplayMode = WholeBuildingDisplayModes.Area
            .NumberOfAreaDisplayButtons = 6
            .BackLightSaveCount = 30
            .SignalLogic = Permissions.NotAllowed
        End With

        Dim clone As Settings = source.Clone()

        Assert.Equal(CountryTypes.NorthAmerica, clone.CountryType)
        Assert.Equal("1F", clone.ZoneNameSetting.FloorNames.GetZoneName(1))
        Assert.Equal("T2", clone.ZoneNameSetting.MonthlyReportTenants.GetZoneName(2))
        ' NotSame shows the zone names are copied entry by entry and not shared between the two
        ' settings.
        Assert.NotSame(source.ZoneNameSetting.FloorNames(0), clone.ZoneNameSetting.FloorNames(0))
        Assert.Equal(3, clone.ControllerBuildInSetting.IOInterface.Length)
        Assert.Equal(31, clone.ControllerBuildInSetting.PulseInterface.Length)
        Assert.Equal(IOFunctions.DoorLock, clone.ControllerBuildInSetting.IOInterface(2).Channels(1).IOFunction)
        ' The kit's channel 1 is 0 * 24 + 1 + 247 = 248, the first FireAlarm channel.
        Assert.Equal(1, source.GetChannelSerialNo(248, IOFunctions.FireAlarm))
        ' Getting the same serial number from the clone shows the IO kit and its channel functions
        ' were copied too.
        Assert.Equal(1, clone.GetChannelSerialNo(248, IOFunctions.FireAlarm))
        With clone.SystemSetting
            Assert.Equal(ControllerNoTypes.No3, .ControllerNo)
            Assert.Equal(Permissions.Allowed, .ControllerBuiltInIO)
            Assert.Equal(1, .IOKitCount)
            Assert.Equal(ScheduleSettingUnits.Area, .ScheduleSettingUnit)
            Assert.Equal(Permissions.NotAllowed, .PulseConstants)
            Assert.Equal(WholeBuildingDisplayModes.Area, .WholeBuildingDisplayMode)
            Assert.Equal(6, .NumberOfAreaDisplayButtons)
            Assert.Equal(30, .BackLightSaveCount)
            Assert.Equal(Permissions.NotAllowed, .SignalLogic)
        End With
    End Sub

    <Fact>
    Public Sub OutdoorCopyFromAndChildUnitsTakeTheSourcesValues()
        Dim source As New OutdoorSetting() With {.Server = 1, .UnitType = UnitTypes.SMMS, .CapacityNo = 7, .ModelName = "P"}
        source.DischargePipe.Add(New DimensionEntity(12.7, 3))
        Dim target As New OutdoorSetting()
        ' The target starts with no DischargePipe entries, so the single 12.7 entry can only come
        ' from the source.
        target.CopyFrom(source)
        Assert.Equal(12.7, target.DischargePipe.Single().Size)

        Dim capacity As New OutdoorCapacity() With {.No = 7}
        capacity.CombinedModel.AddRange({"P", "C1", "C2"})
        Dim model As New OutdoorModel() With {.No = UnitTypes.SMMS}
        model.Capacity.Add(capacity)
        Dim equipment As New EquipmentEntity()
        equipment.Outdoor.Add(model)
        Dim settings As New OutdoorSettingCollection()
        settings.Add(source)

        ' Server 1 matches the source. UnitTypes.SMMS and CapacityNo 7 select the capacity whose
        ' combined models are P, C1 and C2. One setting is expected per combined model, in list
        ' order.
        Dim list As List(Of OutdoorSetting) = settings.GetOutdoorListToServer(1, equipment, New ZoneComposite())

        Assert.Equal(New String() {"P", "C1", "C2"}, list.Select(Function(x) x.ModelName).ToArray())
    End Sub

    <Fact>
    Public Sub XmlRoundTripKeepsDefaultValuedMembers()
        Dim channel As New Channel() With {.GeneralSignal = SignalLogics.None}
        Dim outdoor As New OutdoorSetting() With {.Branch = 1}

        ' A new Channel reads back as Negative, so a None that survives shows a non-default value
        ' is written. Branch 1 against a new setting's 0 makes the same check for OutdoorSetting.
        Assert.Equal(SignalLogics.None, RoundTrip(channel).GeneralSignal)
        Assert.Equal(SignalLogics.Negative, RoundTrip(New Channel()).GeneralSignal)
        Assert.Equal(1, RoundTrip(outdoor).Branch)
        Assert.Equal(0, RoundTrip(New OutdoorSetting()).Branch)
    End Sub

    <Fact>
    Public Sub BlockedWindowsReachPastMidnight()
        Dim server As New ServerEntity()
        ' Only the first of the five times is filled in; the other four are empty.
        server.ProhibitedTime = New String() {"23:50", "", "", "", ""}

        ' With "0-20", the window starting at 23:50 crosses midnight. 23:55 and 00:05 fall inside
        ' and 23:45 and 00:15 outside, which fits a window from 23:50 to 00:10.
        Assert.True(server.IsProhibitedTime("0-20", "00:05"))
        Assert.True(server.IsProhibitedTime("0-20", "23:55"))
        Assert.False(server.IsProhibitedTime("0-20", "00:15"))
        Assert.False(server.IsProhibitedTime("0-20", "23:45"))

        server.BackupSchedule(0).Hour = 0
        server.BackupSchedule(0).Minute = 5
        server.DownloadSchedule(0).Hour = 0
        server.DownloadSchedule(0).Minute = 15
        ' The backup at 00:05 falls in the window and is expected at 00:11. The download at 00:15
        ' is already outside and keeps its time.
        server.SetDefaultSchedule("0-20")

        Assert.Equal("00:11", server.BackupSchedule(0).ToString())
        Assert.Equal("00:15", server.DownloadSchedule(0).ToString())
    End Sub

    <Fact>
    Public Sub SerialHelpersTakeLongDigitRuns()
        ' The result is the digit run at the end of the string, zero padding included, whether it
        ' has four digits or fourteen.
        Assert.Equal("20240101123045", StringUtils.GetSerialString("DOC20240101123045"))
        Assert.Equal("0042", StringUtils.GetSerialString("AB0042"))
        ' The fourteen-digit run is too long for a 32-bit integer, yet it still goes up by one.
        ' For 0099 + 1 = 0100, the width and leading zeros are kept.
        Assert.Equal("DOC20240101123046", StringUtils.AdditionString("DOC20240101123045", 1))
        Assert.Equal("INV0100", StringUtils.AdditionString("INV0099", 1))
    End Sub

End Class
