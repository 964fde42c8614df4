Imports SyveRix
Imports Xunit

Public Class ConfigurationTests
    <Fact>
    Public Sub SavedSettingsLoadBack()
        NewDataFolder()
        Dim Ini As String = Configuration.RavConfig
        ' These values differ from the ones set at 93-101. The checks at 104-112 can therefore
        ' pass only if LoadConfig read them back from the file.
        Configuration.GaldaVikKey = "ABCDE-FGHIJK"
        Configuration.TheUser(2).UserName = "Dispatch"
        ' The password holds an equals sign, and it must still come back as the whole text "p=w".
        Configuration.TheUser(2).UserPassword = "p=w"
        Configuration.TheUser(2).AckAlerts = True
        Configuration.DataChannel(3).Enabled = True
        Configuration.DataChannel(3).ComName = "/dev/pts/4"
        Configuration.TheDegreeFormat = Configuration.LATLONFORMAT.DEGMINSEC
        Configuration.Dot_distance = 12.5
        Configuration.LastBackupTime = #3/4/2024 5:06:07 PM#
        ConfigurationModule1.saveconfig(Ini)
        ' Saving also leaves a backup file at RavConfigBackup.
        Assert.True(IO.File.Exists(Configuration.RavConfigBackup))

        Configuration.GaldaVikKey = ""
        ' Blank user names and passwords are a single space here, not empty strings.
        Configuration.TheUser(2).UserName = " "
        Configuration.TheUser(2).UserPassword = " "
        Configuration.TheUser(2).AckAlerts = False
        Configuration.DataChannel(3).Enabled = False
        Configuration.DataChannel(3).ComName = ""
        Configuration.TheDegreeFormat = Configuration.LATLONFORMAT.DEGMIN
        Configuration.Dot_distance = 1000
        Configuration.LastBackupTime = Nothing
        Assert.True(ConfigurationModule1.LoadConfig(Ini))

        Assert.Equal("ABCDE-FGHIJK", Configuration.GaldaVikKey)
        ' The lower-case name "dispatch" still finds user 2, so FindAUserNameIndex does not match
        ' on case for this name.
        Assert.Equal(2, Sub1.FindAUserNameIndex("dispatch"))
        Assert.Equal("p=w", Configuration.TheUser(2).UserPassword)
        Assert.True(Configuration.TheUser(2).AckAlerts)
        Assert.True(Configuration.DataChannel(3).Enabled)
        Assert.Equal("/dev/pts/4", Configuration.DataChannel(3).ComName)
        Assert.Equal(Configuration.LATLONFORMAT.DEGMINSEC, Configuration.TheDegreeFormat)
        ' Dot_distance is compared against a Single literal.
        Assert.Equal(12.5!, Configuration.Dot_distance)
        Assert.Equal(#3/4/2024 5:06:07 PM#, Configuration.LastBackupTime)
    End Sub

    <Fact>
    Public Sub WithoutASettingsFileTheDefaultsStand()
        NewDataFolder()
        Dim Ini As String = Configuration.RavConfig
        Configuration.MapLibFile = "worldmap2.maplib"

        ' LoadConfig returns False when no settings file exists in the fresh folder, and values
        ' set beforehand are left as they were.
        Assert.False(ConfigurationModule1.LoadConfig(Ini))

        Assert.Equal("worldmap2.maplib", Configuration.MapLibFile)
    End Sub
End Class
