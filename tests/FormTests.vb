Imports System.ServiceProcess
Imports ValdaVio.SettingsLib

' These tests share settings.txt, the station, the service folder and port 58623.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>frmPager made and shown as the program makes it. Under dotnet test, settings.txt and
''' Sprachen/ land in the test host's folder: each test removes them, and the recorded service.</summary>
Public Class FormTests
    Implements IDisposable

    Private ReadOnly settingsPath As String = Path.Combine(Application.StartupPath, "settings.txt")
    Private ReadOnly languageFolder As String = Path.Combine(Application.StartupPath, "Sprachen")
    ''' <summary>
    ''' This is the path that ServiceController builds from its Folder and the name PagerService;
    ''' while the file is absent, Status throws, so the service counts as not installed.
    ''' </summary>
    Private ReadOnly serviceFile As String = Path.Combine(Path.GetTempPath(), "sc-services", "PagerService")

    Public Sub New()
        ' Clearing at construction as well as at Dispose removes what an aborted earlier run left
        ' behind, so each test starts with no settings, no extra language files and no recorded
        ' service; the Exists check is needed because Directory.Delete throws on a missing folder.
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(settingsPath)
        File.Delete(serviceFile)
        If Directory.Exists(languageFolder) Then Directory.Delete(languageFolder, True)
    End Sub

    Private Shared Function Open() As frmPager
        Dim form As New frmPager()
        ' Show raises the form's Load; DoEvents then runs queued window messages, so the controls
        ' are in their shown state before any assertion.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        ' Searching all children finds controls inside nested containers; a missing name gives an
        ' empty array, so indexing it throws, and a control of another type fails the DirectCast.
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub StartShowsIdPortsLanguagesAndSavedSettings()
        ' These values are saved before the form opens, so the form's start-up has to read them;
        ' the language is stored by its English name but shown by its own name.
        Dim saved As New SettingsFile(settingsPath)
        saved.PutString("serial/rid", "7")
        saved.PutBoolean("serial/repeater", False)
        saved.PutInteger("serial/station", 1)
        saved.PutString("language", "French")
        saved.Save(settingsPath)
        Dim form = Open()
        Try
            Assert.Equal(Licensing.calculateUniqueID(), Find(Of TextBox)(form, "txtID").Text)
            Dim ports = Find(Of ComboBox)(form, "cmbCom").Items
            ' Contains is used instead of an exact list, so the machine may offer further ports.
            Assert.True(ports.Contains("COM1") AndAlso ports.Contains("COM2") AndAlso ports.Contains("COM3"))
            Dim languages = Find(Of ComboBox)(form, "cmbSprache")
            ' Dispose removed the language folder, so only these three built-in languages are
            ' offered, in this order.
            Assert.Equal({"Deutsch", "English", "Français"}, languages.Items.Cast(Of String)())
            Assert.Equal("Français", languages.SelectedItem)
            Assert.Equal("7", Find(Of TextBox)(form, "txtRestaurantId").Text)
            Assert.True(Find(Of RadioButton)(form, "optOEMTX").Checked)
            Assert.False(Find(Of CheckBox)(form, "chkRepeater").Checked)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InvalidCodesDisableSetAndDeletePagerTxt()
        Dim form = Open()
        Try
            Dim pagerTxt = Path.Combine(frmPager.xamppDataPfad, "pager.txt")
            ' Wrong length, not hex, and a wrong 14-digit code.
            For Each code In {"1234", "ZZZZZZZZZZZZZZ", "0123456789ABCD"}
                ' The file is written again on each pass, so each invalid code is checked for
                ' deleting it.
                File.WriteAllText(pagerTxt, "1")
                Find(Of TextBox)(form, "txtCode").Text = code
                ' The code is passed as the message so that a failure names the code that caused
                ' it.
                Assert.False(Find(Of Button)(form, "cmdOk").Enabled, code)
                Assert.False(File.Exists(pagerTxt), code)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChosenLanguageIsShownSavedAndComesBack()
        Dim form = Open()
        Try
            Dim languages = Find(Of ComboBox)(form, "cmbSprache")
            languages.SelectedItem = "Français"
            Assert.Equal("Régler", Find(Of Button)(form, "cmdOk").Text)
            Assert.Equal("Fermer", Find(Of Button)(form, "cmdAbbrechen").Text)
            ' Reading a fresh SettingsFile shows the choice was saved as soon as it was selected,
            ' before the form closed.
            Assert.Equal("French", New SettingsFile(settingsPath).GetString("language", ""))
        Finally
            form.Close()
        End Try

        Directory.CreateDirectory(languageFolder)
        ' The file name gives the English name Spanish, and the key Set supplies the text that
        ' cmdOk is expected to show.
        File.WriteAllText(Path.Combine(languageFolder, "Spanish.txt"), "Set=Ajustar" & vbCrLf)
        form = Open()
        Try
            ' The second window starts in the saved French, even though a new language is now
            ' offered.
            Assert.Equal("Régler", Find(Of Button)(form, "cmdOk").Text)
            Dim languages = Find(Of ComboBox)(form, "cmbSprache")
            ' Four entries: the three built-in languages plus Spanish from the folder.
            Assert.Equal(4, languages.Items.Count)
            languages.SelectedItem = "Spanish"
            Assert.Equal("Ajustar", Find(Of Button)(form, "cmdOk").Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SetWithNonNumericSystemIdGivesNotConnected()
        Dim form = Open()
        Try
            Find(Of ComboBox)(form, "cmbCom").SelectedItem = "COM1"
            Find(Of TextBox)(form, "txtRestaurantId").Text = "abc"
            ' Set is enabled only by a valid licence code, so the test begins behind it.
            GetType(frmPager).GetMethod("ResetSerial", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
            ' After the failed connection the form is enabled, and the status label is red.
            Assert.True(form.Enabled)
            Assert.Equal(Drawing.Color.Red, Find(Of Label)(form, "lblStatus").ForeColor)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StationTypeSwitchesRepeaterBox()
        Dim form = Open()
        Try
            Find(Of RadioButton)(form, "optOEMTX").Checked = True
            ' A TX-OEM station leaves the repeater box disabled, and switching to TX-74C232
            ' enables it.
            Assert.False(Find(Of CheckBox)(form, "chkRepeater").Enabled)
            Find(Of RadioButton)(form, "opt74c232").Checked = True
            Assert.True(Find(Of CheckBox)(form, "chkRepeater").Enabled)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InstallThenCloseStartsServiceAndNextWindowPausesIt()
        ' This controller reads the same state file that Dispose deletes.
        Dim service As New ServiceController With {.ServiceName = "PagerService"}
        Dim form = Open()
        Dim install = Find(Of Button)(form, "InstallService")
        Dim uninstall = Find(Of Button)(form, "DeinstallService")
        Assert.True(install.Enabled)
        Assert.False(uninstall.Enabled)
        ' Installing records the service as Stopped, with the binpath on the state file's second
        ' line.
        install.PerformClick()
        Assert.Equal(ServiceControllerStatus.Stopped, service.Status)
        Assert.EndsWith("PagerService.exe", File.ReadAllLines(serviceFile)(1))
        Assert.False(install.Enabled)
        Assert.True(uninstall.Enabled)
        form.Close()
        ' Closing the form starts the installed service.
        Assert.Equal(ServiceControllerStatus.Running, service.Status)

        form = Open()
        ' A new window pauses the running service, and closing that window resumes it.
        Assert.Equal(ServiceControllerStatus.Paused, service.Status)
        form.Close()
        Assert.Equal(ServiceControllerStatus.Running, service.Status)
    End Sub
End Class
