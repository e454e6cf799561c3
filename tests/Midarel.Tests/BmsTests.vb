Imports Midarel.Entity
Imports Midarel.Manager

''' <summary>
''' The BMS (System) file, found through the "System" app setting.
''' </summary>
Public Class BmsTests

    ''' <summary>
    ''' The fixture holds two BMS entries, Old and TWA_Down, and one GM entry with TWA_Down. Only
    ''' the Old entry sets ExclusionString, and its &amp;quot; is read back as a double quote.
    ''' </summary>
    Private Const BmsXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<BmsCollection><Items>" &
        "<Bms><SystemType>BMS</SystemType><ServerType>Old</ServerType><SystemCharset>euc-jp</SystemCharset><ExclusionString>,&quot;</ExclusionString></Bms>" &
        "<Bms><SystemType>BMS</SystemType><ServerType>TWA_Down</ServerType><DefaultIpAddress>192.168.0.1</DefaultIpAddress></Bms>" &
        "<Bms><SystemType>GM</SystemType><ServerType>TWA_Down</ServerType><SystemCharset>shift_jis</SystemCharset></Bms>" &
        "</Items></BmsCollection>"

    Public Sub New()
        ' Overwrites the file named by the "System" app setting under the application path, so
        ' each test reads this fixture and not whatever the file held before.
        File.WriteAllText(Path.Combine(PSC.Framework.Util.AppUtils.GetAppPath(), PSC.Framework.Util.AppUtils.GetAppSetting("System")), BmsXml)
    End Sub

    <Fact>
    Public Sub GetBmsEntityMatchesSystemAndServerType()
        Dim manager As New BmsManager()

        Dim entity As BmsEntity = manager.GetBmsEntity(SystemTypes.BMS, ServerTypes.TWA_Down)
        Assert.Equal("192.168.0.1", entity.DefaultIpAddress)
        ' The TWA_Down entry has no SystemCharset element, so the expected "utf-8" comes from the
        ' entity itself.
        Assert.Equal("utf-8", entity.SystemCharset)
        Assert.Equal("euc-jp", manager.GetBmsEntity(SystemTypes.BMS, ServerTypes.Old).SystemCharset)
        Assert.Equal(",""", manager.GetBmsEntity(SystemTypes.BMS, ServerTypes.Old).ExclusionString)
    End Sub

    <Fact>
    Public Sub GetBmsEntityBySystemTypeTakesTheFirstEntry()
        Dim manager As New BmsManager()

        ' Given only the system type, the Old entry is expected, which comes first in the file.
        ' The collection for BMS holds both BMS entries.
        Assert.Equal(ServerTypes.Old, manager.GetBmsEntity(SystemTypes.BMS).ServerType)
        Assert.Equal(2, manager.GetBmsCollection(SystemTypes.BMS).Items.Count)
    End Sub

    <Fact>
    Public Sub UnknownTypesGiveNothing()
        Dim manager As New BmsManager()

        Assert.Null(manager.GetBmsEntity(SystemTypes.CSIS))
        ' GM appears only with TWA_Down, so the GM/Old pair finds nothing. CSIS has no entry at
        ' all.
        Assert.Null(manager.GetBmsEntity(SystemTypes.GM, ServerTypes.Old))
    End Sub

End Class
