''' <summary>
''' Moves the machine's settings files aside while a test runs and puts them back after it.
''' </summary>
Friend Class SettingsFiles
    Implements IDisposable

    ''' <summary>
    ''' A folder with a new GUID for each instance, so saved files of different instances never mix.
    ''' </summary>
    Private ReadOnly m_strSavedPath As String = Path.Combine(Path.GetTempPath(), "LineQueueTicketing.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_strSavedPath)
        ' Only files that exist are moved, so each test starts with neither settings file present.
        For Each strFile As String In {SettingsStore.SettingsFile, SettingsStore.SettingsBackupFile}
            If File.Exists(strFile) Then File.Move(strFile, Path.Combine(m_strSavedPath, Path.GetFileName(strFile)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each strFile As String In {SettingsStore.SettingsFile, SettingsStore.SettingsBackupFile}
            ' Files the test wrote are deleted first, then the saved originals, where there were
            ' any, are moved back.
            File.Delete(strFile)
            Dim strSaved As String = Path.Combine(m_strSavedPath, Path.GetFileName(strFile))
            If File.Exists(strSaved) Then File.Move(strSaved, strFile)
        Next
        Directory.Delete(m_strSavedPath, True)
    End Sub
End Class
