Imports Midarel.Entity
Imports PSC.Framework.Serialization

''' <summary>
''' The command script: one device per system and server type.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' The two devices share SystemType BMS and differ only in ServerType, so a lookup needs both
    ''' to tell them apart.
    ''' </summary>
    Private Const CommandXml As String =
        "<Command><DeviceCollection>" &
        "<DeviceEntity><SystemType>BMS</SystemType><ServerType>Old</ServerType></DeviceEntity>" &
        "<DeviceEntity><SystemType>BMS</SystemType><ServerType>TWA_Down</ServerType></DeviceEntity>" &
        "</DeviceCollection></Command>"

    <Fact>
    Public Sub GetDeviceMatchesSystemAndServerTypeOrGivesNothing()
        Dim command As Command
        Using stream As New MemoryStream(Text.Encoding.UTF8.GetBytes(CommandXml))
            command = New XmlFileSerializer(Of Command)().Deserialize(stream)
        End Using

        Assert.Equal(ServerTypes.TWA_Down, command.GetDevice(SystemTypes.BMS, ServerTypes.TWA_Down).ServerType)
        ' No device has ServerType None, so the lookup gives Nothing instead of returning the
        ' other BMS device.
        Assert.Null(command.GetDevice(SystemTypes.BMS, ServerTypes.None))
    End Sub

End Class
