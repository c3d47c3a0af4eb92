''' <summary>
''' Shows the shared Settings values in the form's controls when it opens, then writes the edited
''' values back and persists them when OK is clicked. The secondary-screen checkbox enables or
''' disables the margin group and the sound option, so those can only be edited while that screen is
''' on.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub


    Private Sub butOk_Click(sender As Object, e As EventArgs) Handles butOk.Click
        SaveSettings()
    End Sub

#Region " Startup Settings "

    ''' <summary>
    ''' This also runs when LoadSettings changes Checked, so the dependent controls follow the
    ''' stored value when the form opens.
    ''' </summary>
    Private Sub chkSecondaryScreenEnable_CheckedChanged(sender As Object, e As EventArgs) Handles chkSecondaryScreenEnable.CheckedChanged
        gbSecondaryScreenMargins.Enabled = chkSecondaryScreenEnable.Checked
        chkSecondaryDisplayPlaySound.Enabled = chkSecondaryScreenEnable.Checked
    End Sub


    Private Sub LoadSettings()
        txtApiBaseUrl.Text = Settings.ApiBaseUrl
        chkLockButtonPosition.Checked = Settings.LockButtonPosition

        chkSecondaryScreenEnable.Checked = Settings.SecondaryScreenEnable
        nudSecondaryDisplayMarginsLeft.Value = Settings.SecondaryDisplayMargins.Left
        nudSecondaryDisplayMarginsTop.Value = Settings.SecondaryDisplayMargins.Top
        nudSecondaryDisplayMarginsRight.Value = Settings.SecondaryDisplayMargins.Right
        nudSecondaryDisplayMarginsBottom.Value = Settings.SecondaryDisplayMargins.Bottom
        chkSecondaryDisplayPlaySound.Checked = Settings.SecondaryDisplayPlaySound
    End Sub

    Private Sub SaveSettings()
        Settings.ApiBaseUrl = txtApiBaseUrl.Text
        ' An empty key box keeps the stored key, so saving other settings never clears it.
        If txtApiKey.Text.Length > 0 Then Settings.ApiKey = txtApiKey.Text

        Settings.LockButtonPosition = chkLockButtonPosition.Checked

        Settings.SecondaryScreenEnable = chkSecondaryScreenEnable.Checked
        ' Convert.ToInt32 rounds each decimal spinner value to even on halves, so 2.5 becomes 2.
        Settings.SecondaryDisplayMargins = New Margins(Convert.ToInt32(nudSecondaryDisplayMarginsLeft.Value),
                                                       Convert.ToInt32(nudSecondaryDisplayMarginsTop.Value),
                                                       Convert.ToInt32(nudSecondaryDisplayMarginsRight.Value),
                                                       Convert.ToInt32(nudSecondaryDisplayMarginsBottom.Value))
        Settings.SecondaryDisplayPlaySound = chkSecondaryDisplayPlaySound.Checked

        ' This persists only after every field above has been assigned.
        Settings.SaveSettings()
    End Sub


#End Region

End Class
