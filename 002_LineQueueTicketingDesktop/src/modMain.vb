Imports System.Windows.Forms

Module modMain

#Region " Global Variables "

    ' Settings place holder
    Public Settings As SettingsStore

#End Region

#Region " Main Function "

    ' Main Entry point in the application
    <STAThread()>
    Public Sub Main()

        ' This must run before any window is created. The settings are then loaded before the
        ' button form so that the form can read them.
        Application.EnableVisualStyles()

        ' load the settings
        Settings = SettingsStore.LoadSettings()

        ' Display the UI
        Application.Run(New frmButton())

    End Sub

#End Region

#Region " App Behaviour Functions "

    ''' <summary>
    ''' Screens are checked in Screen.AllScreens order. The primary screen is the fallback, so
    ''' callers never receive Nothing.
    ''' </summary>
    Public Function GetSecondaryScreen() As Screen

        ' Loop through the screens and select the first secondary screen
        For Each scr As Screen In Screen.AllScreens
            If Not scr.Primary Then    ' if it is a primary screen - skip it
                Return scr
            End If
        Next

        ' If we reach this point then we have a problem. We can't create a secondary window on the secondary screen if there is no secondary screen.
        ' We select the primary screen to avoid errors.
        Return Screen.PrimaryScreen

    End Function

#End Region

End Module
