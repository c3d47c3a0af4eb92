Imports System.IO
Imports System.Xml.Serialization
Imports System.Drawing

''' <summary>
''' XmlSerializer sets only the elements present in the file, so the field initialisers below stay
''' in place as defaults for any missing ones.
''' </summary>
<XmlRoot("Settings")>
Public Class SettingsStore

    ''' <summary>
    ''' All Windows users on the machine share this folder, because it sits under
    ''' CommonApplicationData.
    ''' </summary>
    Private Const APPDATA_FOLDER_NAME = "Valtatia Pty Ltd\Line Queue Ticketing Button"

    ' This section stores access to the Button section
    Private _ButtonX As Integer
    Private _ButtonY As Integer
    Private _LockButtonPosition As Boolean = False

    Private _ApiBaseUrl As String = "http://localhost/LineQueueTicketingDisplay/"

    ' This section stores the components to control the display window
    Private _ApiKey As String = "temporarykey"
    Private _SecondaryScreenEnable As Boolean = True
    Private _SecondaryDisplayForeColor As [Color] = [Color].White
    Private _SecondaryDisplayBackColor As [Color] = [Color].Green
    ''' <summary>
    ''' Margins is a structure, so it defaults to all four sides being zero.
    ''' </summary>
    Private _SecondaryDisplayMargins As Margins
    Private _SecondaryDisplayPlaySound As Boolean = True

    Public Property ButtonX() As Integer
        Get
            Return Me._ButtonX
        End Get
        Set(ByVal value As Integer)
            Me._ButtonX = value
        End Set
    End Property

    Public Property ButtonY() As Integer
        Get
            Return Me._ButtonY
        End Get
        Set(ByVal value As Integer)
            Me._ButtonY = value
        End Set
    End Property

    Public Property LockButtonPosition() As Boolean
        Get
            Return Me._LockButtonPosition
        End Get
        Set(ByVal value As Boolean)
            Me._LockButtonPosition = value
        End Set
    End Property

    Public Property ApiBaseUrl() As String
        Get
            Return Me._ApiBaseUrl
        End Get
        Set(ByVal value As String)
            Me._ApiBaseUrl = value
        End Set
    End Property

    Public Property ApiKey() As String
        Get
            Return Me._ApiKey
        End Get
        Set(ByVal value As String)
            Me._ApiKey = value
        End Set
    End Property

    Public Property SecondaryScreenEnable() As Boolean
        Get
            Return Me._SecondaryScreenEnable
        End Get
        Set(ByVal value As Boolean)
            Me._SecondaryScreenEnable = value
        End Set
    End Property

    ''' <summary>
    ''' The display foreground color
    ''' </summary>
    <XmlIgnore()> _
    Public Property SecondaryDisplayForeColor() As [Color]
        Get
            Return Me._SecondaryDisplayForeColor
        End Get
        Set(ByVal value As [Color])
            Me._SecondaryDisplayForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The display background color
    ''' </summary>
    <XmlIgnore()> _
    Public Property SecondaryDisplayBackColor() As [Color]
        Get
            Return Me._SecondaryDisplayBackColor
        End Get
        Set(ByVal value As [Color])
            Me._SecondaryDisplayBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' The margins around the display
    ''' </summary>
    Public Property SecondaryDisplayMargins() As Margins
        Get
            Return Me._SecondaryDisplayMargins
        End Get
        Set(ByVal value As Margins)
            Me._SecondaryDisplayMargins = value
        End Set
    End Property

    Public Property SecondaryDisplayPlaySound() As Boolean
        Get
            Return Me._SecondaryDisplayPlaySound
        End Get
        Set(ByVal value As Boolean)
            Me._SecondaryDisplayPlaySound = value
        End Set
    End Property

    ''' <summary>
    ''' Used to help in the xml deserialization
    ''' </summary>
    ''' <value>The display foreground color</value>
    ''' <returns>The display foreground color</returns>
    <XmlElement("SecondaryDisplayForeColor")> _
    Public Property Proxy_SecondaryDisplayForeColor() As String
        Get
            ' Color cannot be serialized directly, so it is written as eight hex digits of ARGB.
            ' White gives FFFFFFFF and the default Green gives FF008000.
            Return Me.SecondaryDisplayForeColor.ToArgb().ToString("X8")
        End Get
        Set(ByVal value As String)
            ' HexNumber parsing turns FFFFFFFF back into -1, so the alpha byte survives the round
            ' trip. Text that is not valid hex throws during deserialization.
            Me.SecondaryDisplayForeColor = [Color].FromArgb(Integer.Parse(value, System.Globalization.NumberStyles.HexNumber))
        End Set
    End Property

    ''' <summary>
    ''' Used to help in the xml deserialization
    ''' </summary>
    ''' <value>The display background color</value>
    ''' <returns>The display background color</returns>
    <XmlElement("SecondaryDisplayBackColor")> _
    Public Property Proxy_SecondaryDisplayBackColor() As String
        Get
            ' Same ARGB hex format as the foreground colour.
            Return Me.SecondaryDisplayBackColor.ToArgb().ToString("X8")
        End Get
        Set(ByVal value As String)
            Me.SecondaryDisplayBackColor = [Color].FromArgb(Integer.Parse(value, System.Globalization.NumberStyles.HexNumber))
        End Set
    End Property

    ''' <summary>
    ''' Loads the current settings from the last save file
    ''' </summary>
    ''' <returns>The current settings (or defaults is no last save file)</returns>
    Public Shared Function LoadSettings() As SettingsStore

        ' Retrieve the settings if they exists
        Try
            ' A failure here is swallowed. Any later error is handled by the Try below.
            If Not Directory.Exists(SettingsPath) Then
                Directory.CreateDirectory(SettingsPath)
            End If
        Catch
        End Try

        Try

            ' load options 
            Dim ssSettings As SettingsStore = LoadSettings(SettingsFile)

            ' if failed to loadconfig, try and load the backup config file
            If ssSettings Is Nothing Then
                ' This branch runs when the main file is absent or unreadable, so the backup copy is
                ' tried next and, once loaded, copied back over the main file.
                ssSettings = LoadSettings(SettingsBackupFile)
                If ssSettings Is Nothing Then
                    ' return a default
                    ssSettings = New SettingsStore
                    ' When neither file exists, the defaults are written so that both files exist
                    ' on the next start.
                    ssSettings.SaveSettings()
                Else
                    Try
                        ' A failed copy is ignored so the loaded backup is still returned.
                        File.Copy(SettingsBackupFile, SettingsFile, True)
                    Catch
                    End Try
                End If
            End If

            ' Return value
            Return ssSettings

        Catch
            ' Return default value
            LoadSettings = New SettingsStore
            ' Any other exception during loading ends here, and the defaults then overwrite both
            ' files.
            LoadSettings.SaveSettings()
        End Try

    End Function

    ''' <summary>
    ''' Loads the current settings from the file location
    ''' </summary>
    ''' <param name="strPath">The path to the settings file</param>
    ''' <returns>The current settings (or defaults is no last save file)</returns>
    Private Shared Function LoadSettings(strPath As String) As SettingsStore

        Dim ssSettings As SettingsStore = Nothing
        Dim fInfo As New FileInfo(strPath)
        ' ensure file exists
        If Not fInfo.Directory.Exists Then
            fInfo.Directory.Create()
        End If

        If fInfo.Exists Then
            ' An absent file, or one that cannot be deserialized, yields Nothing.
            Using Fs As New FileStream(fInfo.FullName, FileMode.Open)
                Dim oXml As New XmlSerializer(GetType(SettingsStore))
                Try
                    ssSettings = DirectCast(oXml.Deserialize(Fs), SettingsStore)
                Catch ex As InvalidOperationException
                End Try
                Fs.Close()
            End Using
        End If

        ' Return value
        Return ssSettings

    End Function

    ''' <summary>
    ''' Saves the current settings
    ''' </summary>
    Public Sub SaveSettings()
        ' Put file into hidden app data folder
        Dim fInfo As New FileInfo(SettingsFile)

        ' ensure file exists
        If Not fInfo.Directory.Exists Then
            fInfo.Directory.Create()
        End If

        ' FileMode.Create truncates an existing file, so a shorter document leaves no stale tail
        ' from the previous one.
        Using Fs As New FileStream(fInfo.FullName, FileMode.Create)
            Dim oXml As New XmlSerializer(GetType(SettingsStore))
            oXml.Serialize(Fs, Me)
            Fs.Flush()
            Fs.Close()
        End Using

        ' The backup is refreshed after every completed write, so it matches the last saved state.
        File.Copy(SettingsFile, SettingsBackupFile, True)

    End Sub

    Public Shared ReadOnly Property SettingsFile() As String
        Get
            SettingsFile = Path.Combine(SettingsPath, "settings.xml")
        End Get
    End Property

    Public Shared ReadOnly Property SettingsBackupFile() As String
        Get
            SettingsBackupFile = Path.Combine(SettingsPath, "settings_backup.xml")
        End Get
    End Property

    Public Shared ReadOnly Property SettingsPath() As String
        Get
            SettingsPath = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), APPDATA_FOLDER_NAME)
        End Get
    End Property

    Public Shared ReadOnly Property LogPath() As String
        Get
            LogPath = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), APPDATA_FOLDER_NAME, "Logs")
        End Get
    End Property

End Class
