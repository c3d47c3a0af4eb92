''' <summary>
''' Checks how SettingsStore saves and loads the settings file and its backup, which SettingsFiles
''' moves aside for each test and restores on Dispose. xUnit creates a new instance per test, so
''' every test begins with neither file present. The cases cover no file at all (defaults, with both
''' files then written), a missing main file and an unreadable one (values taken from the backup,
''' the main file rewritten from it), and a round trip of every setting through save and load.
''' </summary>
Public Class SettingsStoreTests
    Implements IDisposable

    Private ReadOnly m_sfFiles As New SettingsFiles()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_sfFiles.Dispose()
    End Sub

    <Fact>
    Public Sub NoFileGivesTheDefaultsAndWritesBothFiles()
        Dim ssSettings As SettingsStore = SettingsStore.LoadSettings()

        Assert.Equal("http://localhost/LineQueueTicketingDisplay/", ssSettings.ApiBaseUrl)
        Assert.Equal("temporarykey", ssSettings.ApiKey)
        Assert.True(ssSettings.SecondaryScreenEnable)
        Assert.Equal(Color.Green.ToArgb(), ssSettings.SecondaryDisplayBackColor.ToArgb())
        Assert.True(File.Exists(SettingsStore.SettingsFile))
        Assert.True(File.Exists(SettingsStore.SettingsBackupFile))
    End Sub

    <Fact>
    Public Sub MissingMainFileGivesTheBackupsValues()
        ' Saving writes both files; deleting the main one leaves only the backup for LoadSettings
        ' to read.
        Dim ssSettings As New SettingsStore With {.ApiKey = "backupkey", .ButtonX = 321}
        ssSettings.SaveSettings()
        File.Delete(SettingsStore.SettingsFile)

        Dim ssLoaded As SettingsStore = SettingsStore.LoadSettings()

        Assert.Equal("backupkey", ssLoaded.ApiKey)
        Assert.Equal(321, ssLoaded.ButtonX)
    End Sub

    <Fact>
    Public Sub UnreadableMainFileGivesTheBackupsValuesAndIsRestoredFromIt()
        Call New SettingsStore With {.ApiKey = "backupkey"}.SaveSettings()
        ' Well-formed XML whose color is not hex, so reading the main file fails and the backup's
        ' values are used and written back to it.
        File.WriteAllText(SettingsStore.SettingsFile, "<Settings><SecondaryDisplayForeColor>not hex</SecondaryDisplayForeColor></Settings>")

        Assert.Equal("backupkey", SettingsStore.LoadSettings().ApiKey)
        Assert.Contains("backupkey", File.ReadAllText(SettingsStore.SettingsFile))
        Assert.Contains("backupkey", File.ReadAllText(SettingsStore.SettingsBackupFile))
    End Sub

    <Fact>
    Public Sub SaveThenLoadKeepsEverySetting()
        ' Alpha 80 with red 11, green 22 and blue 33 is stored as the eight hex digits AARRGGBB,
        ' 80112233.
        Dim ssSettings As New SettingsStore With {
            .ButtonX = 10, .ButtonY = 20, .LockButtonPosition = True,
            .ApiBaseUrl = "http://127.0.0.1:1/q/", .ApiKey = "k2",
            .SecondaryScreenEnable = False, .SecondaryDisplayPlaySound = False,
            .SecondaryDisplayForeColor = Color.FromArgb(&H80, &H11, &H22, &H33),
            .SecondaryDisplayBackColor = Color.Navy,
            .SecondaryDisplayMargins = New Margins(1, 2, 3, 4)}
        ssSettings.SaveSettings()

        Dim strXml As String = File.ReadAllText(SettingsStore.SettingsFile)
        Assert.Contains("<SecondaryDisplayForeColor>80112233</SecondaryDisplayForeColor>", strXml)
        ' The backup must hold exactly the same text as the main file.
        Assert.Equal(strXml, File.ReadAllText(SettingsStore.SettingsBackupFile))

        Dim ssLoaded As SettingsStore = SettingsStore.LoadSettings()
        Assert.Equal({10, 20}, {ssLoaded.ButtonX, ssLoaded.ButtonY})
        Assert.True(ssLoaded.LockButtonPosition)
        Assert.Equal("http://127.0.0.1:1/q/", ssLoaded.ApiBaseUrl)
        Assert.Equal("k2", ssLoaded.ApiKey)
        Assert.False(ssLoaded.SecondaryScreenEnable)
        Assert.False(ssLoaded.SecondaryDisplayPlaySound)
        Assert.Equal(&H80112233, ssLoaded.SecondaryDisplayForeColor.ToArgb())
        Assert.Equal(Color.Navy.ToArgb(), ssLoaded.SecondaryDisplayBackColor.ToArgb())
        Assert.Equal(New Margins(1, 2, 3, 4), ssLoaded.SecondaryDisplayMargins)
    End Sub
End Class
