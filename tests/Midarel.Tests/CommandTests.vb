Imports Midarel.Entity
Imports PSC.Framework.Net.Scripts
Imports PSC.Framework.Serialization

''' <summary>
''' The command script: one device per system and server type, one script per operation.
''' </summary>
Public Class CommandTests

    Private Const CommandXml As String =
        "<Command><DeviceCollection>" &
        "<DeviceEntity><SystemType>BMS</SystemType><ServerType>Old</ServerType><ScriptCollection>" &
        "<ScriptEntity><ActionCollection><ActionEntity><Service>Ping</Service></ActionEntity></ActionCollection></ScriptEntity>" &
        "</ScriptCollection></DeviceEntity>" &
        "<DeviceEntity><SystemType>BMS</SystemType><ServerType>TWA_Down</ServerType><ScriptCollection>" &
        "<ScriptEntity><ActionCollection>" &
        "<ActionEntity><Service>Ftp</Service><Request>login,user,pass</Request><Retry>2</Retry><Progress>M201</Progress></ActionEntity>" &
        "<ActionEntity><Service>Blank</Service><Request>ftp</Request><IgnoreException>true</IgnoreException><Identifier>download_setting</Identifier></ActionEntity>" &
        "</ActionCollection></ScriptEntity>" &
        "<ScriptEntity><ActionCollection><ActionEntity><Service>Telnet</Service></ActionEntity></ActionCollection></ScriptEntity>" &
        "</ScriptCollection></DeviceEntity>" &
        "</DeviceCollection></Command>"

    Private Shared Function Read() As Command
        Using stream As New MemoryStream(Text.Encoding.UTF8.GetBytes(CommandXml))
            Return New XmlFileSerializer(Of Command)().Deserialize(stream)
        End Using
    End Function

    <Fact>
    Public Sub GetDeviceGivesTheScriptsOfTheSystemAndServerType()
        Dim device As DeviceEntity = Read().GetDevice(SystemTypes.BMS, ServerTypes.TWA_Down)

        Dim download As ActionCollection = device.ScriptCollection(0).ActionCollection
        Assert.Equal(New Service() {Service.Ftp, Service.Blank}, download.Select(Function(x) x.Service).ToArray())
        Assert.Equal(New Object() {"login,user,pass", 2, "M201", False}, New Object() {download(0).Request, download(0).Retry, download(0).Progress, download(0).IgnoreException})
        Assert.Equal(New Object() {"download_setting", True}, New Object() {download(1).Identifier, download(1).IgnoreException})
        Assert.Equal(Service.Telnet, device.ScriptCollection(1).ActionCollection(0).Service)
        Assert.Null(Read().GetDevice(SystemTypes.GM, ServerTypes.Old))
    End Sub

End Class
