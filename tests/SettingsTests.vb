''' <summary>
''' Checks the settings box and the settings panel of the control through the test Host, which loads
''' the settings when its form loads. The first test saves every box from one Host and reads them
''' back in a second Host. The second test checks that the settings button toggles the panel, and
''' that an emptied expression or cover name box is refilled with its default when the focus leaves
''' it.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub SaveConfigThenLoadConfigBringsBackEverySetting()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        Using First As New Host
            ' The folder need not exist: only its text is saved and restored.
            First.Find(Of TextBox)("AAD_WorkingDir").Text = Folder
            First.Find(Of ComboBox)("AAD_Regex").Text = "/$album"
            First.Find(Of ComboBox)("AAD_Covername").Text = "folder.jpg"
            First.Find(Of CheckBox)("AAD_Opt_RemoveCdInfo").Checked = False
            First.Find(Of CheckBox)("AAD_Opt_RemoveArtistName").Checked = True
            First.Find(Of CheckBox)("AAD_Opt_RemoveBrackets").Checked = False
            ' SaveConfig is called directly because Host, unlike the example, does not save when
            ' the form closes.
            First.Handler.SaveConfig()
        End Using
        ' A new Host's form load runs LoadConfig, which reads back what the first one saved.
        Using Second As New Host
            Assert.Equal(Folder, Second.Find(Of TextBox)("AAD_WorkingDir").Text)
            Assert.Equal("/$album", Second.Find(Of ComboBox)("AAD_Regex").Text)
            Assert.Equal("folder.jpg", Second.Find(Of ComboBox)("AAD_Covername").Text)
            Assert.False(Second.Find(Of CheckBox)("AAD_Opt_RemoveCdInfo").Checked)
            Assert.True(Second.Find(Of CheckBox)("AAD_Opt_RemoveArtistName").Checked)
            Assert.False(Second.Find(Of CheckBox)("AAD_Opt_RemoveBrackets").Checked)
            ' Loading the saved settings opens no message box.
            Assert.Empty(Second.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsButtonTogglesThePanelAndEmptiedBoxesComeBackToDefaults()
        Using H As New Host
            Dim Button As Button = H.Find(Of Button)("AAD_ShowHideOpts")
            Dim Panel As Panel = H.Find(Of Panel)("AAD_OptionsPanel")
            Assert.False(Panel.Visible)
            Button.PerformClick()
            Assert.True(Panel.Visible)
            Assert.Equal("Hide settings", Button.Text)

            Dim Expression As ComboBox = H.Find(Of ComboBox)("AAD_Regex")
            Dim CoverName As ComboBox = H.Find(Of ComboBox)("AAD_Covername")
            Expression.Text = ""
            ' The default comes back only on leaving the box, not while it is being edited.
            H.Leave(Expression)
            Assert.Equal("\$artist\$album", Expression.Text)
            CoverName.Text = ""
            H.Leave(CoverName)
            Assert.Equal("cover.jpg", CoverName.Text)

            Button.PerformClick()
            Assert.False(Panel.Visible)
            Assert.Equal("Settings...", Button.Text)
        End Using
    End Sub
End Class
