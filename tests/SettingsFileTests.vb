Imports ValdaVio.SettingsLib

Public Class SettingsFileTests
    <Fact>
    Public Sub SavedValuesComeBackAndMissingGiveDefaults()
        ' GetTempFileName creates an empty file; deleting it leaves a unique path with no file, so
        ' the first constructor reads nothing.
        Dim file = Path.GetTempFileName()
        IO.File.Delete(file)
        Try
            Assert.Equal("none", New SettingsFile(file).GetString("code", "none"))
            Dim settings As New SettingsFile(file)
            settings.PutString("serial/portName", "COM2")
            settings.PutBoolean("serial/repeater", False)
            settings.PutInteger("serial/station", 1)
            settings.Save(file)
            Dim read As New SettingsFile(file)
            Assert.Equal("COM2", read.GetString("serial/portName", ""))
            ' The default is True, so False can only come from the saved value.
            Assert.False(read.GetBoolean("serial/repeater", True))
            Assert.Equal(1, read.GetInteger("serial/station", 0))
            ' serial/rid was never saved, so the default 5 comes back.
            Assert.Equal(5, read.GetInteger("serial/rid", 5))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
