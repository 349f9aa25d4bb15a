' Configures the serial link to a pager station and manages the Windows service behind
' pagerService. The service is paused while the form is open and resumed or started when it
' closes. The constructor fills the port and language lists and checks the licence code, then Load
' reads the saved settings into the controls. A BackgroundWorker passes a ConnectSettings built
' from the controls to SerialConnect.Reset. Only a successful reset writes those values back to
' settings.txt and to files in the xampp data folder, and the OK button that starts a reset is
' enabled only while the licence code is accepted.
Imports System.IO
Imports System.ServiceProcess
Imports ValdaVio.SettingsLib
Imports ValdaVio.TranslationLib
Imports System.IO.Ports

Public Class frmPager
    Private serial As SerialConnect
    ''' <summary>
    ''' Every Save in this form writes to this same path in the startup folder.
    ''' </summary>
    Private settingsPath As String = Path.Combine(Application.StartupPath, "settings.txt")
    Private settings As New SettingsFile(settingsPath)
    Private translate As clsÜbersetzen
    ''' <summary>
    ''' Load creates this folder; systemID.txt, pagerStation.txt and userCount.txt are written here
    ''' and pager.txt is deleted from it.
    ''' </summary>
    Public Const xamppDataPfad As String = "c:\xampp\htdocs\data\"

    Private Sub frmPager_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        serial.disconnect()
        ' ServiceController throws InvalidOperationException when the service is not installed,
        ' and Start throws it when the service is already running; both end the close quietly.
        Try
            If pagerService.Status = ServiceControllerStatus.Paused Then
                pagerService.Continue()
            Else
                pagerService.Start()
            End If
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub frmPager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Directory.CreateDirectory(xamppDataPfad)
        ' The form is shown first so it is already visible when ResetSerial disables it during the
        ' reset.
        Show()
        serial = New SerialConnect()
        ' If the saved port is not in the list, IndexOf gives -1, nothing is selected and
        ' ResetSerial returns at once.
        cmbCom.SelectedIndex = cmbCom.Items.IndexOf(settings.GetString("serial/portName", ""))
        chkRepeater.Checked = settings.GetBoolean("serial/repeater", True)
        txtRestaurantId.Text = settings.GetString("serial/rid", "0")
        optOEMTX.Checked = settings.GetInteger("serial/station", PagerStationTyp.TX74C232) = PagerStationTyp.OEMTX
        ' cmdOk.Enabled was set by the licence check in the constructor, so an automatic reset
        ' runs only with a valid code.
        If cmdOk.Enabled Then
            ResetSerial()
        End If
    End Sub

    Private Sub ResetSerial()
        If cmbCom.SelectedItem Is Nothing Then Return

        Dim worker As New System.ComponentModel.BackgroundWorker()
        worker.WorkerSupportsCancellation = False
        AddHandler worker.DoWork, AddressOf Reset_DoWork
        AddHandler worker.RunWorkerCompleted, AddressOf Reset_RunWorkerCompleted

        Dim cs As New ConnectSettings()
        ' Any state other than opt74c232 checked means OEMTX.
        If opt74c232.Checked Then
            cs.station = PagerStationTyp.TX74C232
        Else
            cs.station = PagerStationTyp.OEMTX
        End If
        cs.repeater = chkRepeater.Checked
        cs.COM = CStr(cmbCom.SelectedItem)
        ' An ID that is not a number leaves the status at not connected, as other errors do.
        Try
            ' For example, "12" becomes 12; "abc" throws, the status turns red, no worker starts
            ' and the form stays enabled.
            cs.systemID = CInt(txtRestaurantId.Text)
        Catch ex As Exception
            serialConnected(False)
            Return
        End Try
        worker.RunWorkerAsync(cs)

        ' The form stays disabled until Reset_RunWorkerCompleted, which runs on the UI thread
        ' after the worker finishes, enables it again.
        Enabled = False
    End Sub

    Private Sub Reset_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread; an exception from Reset arrives as e.Error, and the settings
        ' are passed back through e.Result for saving.
        serial.Reset(DirectCast(e.Argument, ConnectSettings))
        e.Result = e.Argument
    End Sub
    Private Sub Reset_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Enabled = True
        ' Error types other than the three below only set the red status and show no message.
        If e.Error IsNot Nothing Then
            serialConnected(False)
            If TypeOf e.Error Is UnauthorizedAccessException Then
                MessageBox.Show(translate.Übersetze("PortAlreadyInUse"), "Pager Software", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf TypeOf e.Error Is IO.IOException Then
                MessageBox.Show(translate.Übersetze("PortDoesntExist"), "Pager Software", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf TypeOf e.Error Is NoStationException Then
                MessageBox.Show(translate.Übersetze("NoStationConnected"), "Pager Software", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            serialConnected(True)
            Dim cs As ConnectSettings = DirectCast(e.Result, ConnectSettings)
            settings.PutString("serial/portName", cs.COM)
            settings.PutBoolean("serial/repeater", cs.repeater)
            settings.PutString("serial/rid", CStr(cs.systemID))
            settings.PutInteger("serial/station", CInt(cs.station))
            settings.Save(settingsPath)
            ' The station is written as its integer enum value, the same value that is stored
            ' under serial/station.
            File.WriteAllText(xamppDataPfad & "systemID.txt", CStr(cs.systemID))
            File.WriteAllText(xamppDataPfad & "pagerStation.txt", CStr(CInt(cs.station)))
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        ResetSerial()
    End Sub

    Private Sub serialConnected(ByVal connected As Boolean)
        If connected Then
            lblStatus.Text = translate.Übersetze("Connected")
            lblStatus.ForeColor = Color.Green
        Else
            lblStatus.Text = translate.Übersetze("NotConnected")
            lblStatus.ForeColor = Color.Red
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.Pager
        PauseService()
        AddPorts()
        SetupTranslation()
        txtID.Text = Licensing.calculateUniqueID()
        txtCode.Text = settings.GetString("code", Nothing)
        ' Called directly because assigning Text does not raise TextChanged when the value stays
        ' the same, as with an empty saved code, and the OK state must still be set.
        txtCode_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub PauseService()
        Try
            If pagerService.Status = ServiceControllerStatus.Running Then
                pagerService.Pause()
                ' Waits at most 10 seconds for the paused state.
                pagerService.WaitForStatus(ServiceControllerStatus.Paused, New TimeSpan(0, 0, 10))
            End If
            InstallService.Enabled = False
            DeinstallService.Enabled = True

        Catch ex As InvalidOperationException
            InstallService.Enabled = True
            DeinstallService.Enabled = False
        End Try
    End Sub

    Private Sub AddPorts()
        Dim list As String() = SerialPort.GetPortNames()
        ' COM1 to COM3 are always listed and COM4 to COM100 only if present; for ports
        ' {"COM2","COM7"} the list is COM1, COM2, COM3, COM7.
        For i As Integer = 1 To 100
            If i <= 3 OrElse Array.IndexOf(list, "COM" & i) > -1 Then
                cmbCom.Items.Add("COM" & i)
            End If
        Next
        ' Appends names that the loop did not cover, such as ports above COM100.
        For Each com As String In list
            If Not cmbCom.Items.Contains(com) Then
                cmbCom.Items.Add(com)
            End If
        Next
    End Sub

    Private Sub SetupTranslation()
        translate = New clsÜbersetzen(Path.Combine(Application.StartupPath, "Sprachen"), "")
        ' The built-in languages are added only when the Sprachen folder does not already provide
        ' them.
        If translate.Sprachen.IndexOf("German", False) = -1 Then
            translate.Sprachen.Add("German", "Deutsch", My.Resources.German)
        End If
        If translate.Sprachen.IndexOf("English", False) = -1 Then
            translate.Sprachen.Add("English", "English", My.Resources.English)
        End If
        If translate.Sprachen.IndexOf("French", False) = -1 Then
            translate.Sprachen.Add("French", "Français", My.Resources.French)
        End If

        For Each s As clsSprache In translate.Sprachen
            cmbSprache.Items.Add(s.SprachName)
        Next

        Dim defaultLanguage As String = translate.ÜberprüfeSprache(settings.GetString("language", ""))
        ' Setting SelectedIndex raises cmbSprache_SelectedIndexChanged, which loads the language
        ' and saves it.
        cmbSprache.SelectedIndex = translate.Sprachen.IndexOf(defaultLanguage, True)
    End Sub

    Private Sub cmdAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrechen.Click
        Close()
    End Sub

    Private Sub cmbSprache_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSprache.SelectedIndexChanged
        If cmbSprache.SelectedIndex <> -1 Then
            translate.Load(translate.Sprachen(cmbSprache.SelectedIndex).EnglishName)
            translate.ÜbersetzeControl(Me)
            settings.PutString("language", translate.AktuelleSprache)
            settings.Save(settingsPath)
        End If
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        ' -1 marks an invalid code; any other value is the user count. A valid code is saved on
        ' every text change.
        Dim userCount As Integer = Licensing.testCode(txtCode.Text)
        If userCount <> -1 Then
            cmdOk.Enabled = True
            picCodeStatus.Image = My.Resources.ok
            settings.PutString("code", txtCode.Text)
            settings.Save(settingsPath)
            File.WriteAllText(xamppDataPfad & "userCount.txt", CStr(userCount))
        Else
            cmdOk.Enabled = False
            picCodeStatus.Image = My.Resources.critical
            File.Delete(Path.Combine(xamppDataPfad, "pager.txt"))
        End If
    End Sub

    Private Sub InstallService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallService.Click
        ' sc needs the space after "binpath=" and "start="; the service is created with automatic
        ' start.
        Dim info As New ProcessStartInfo("sc", "create PagerService binpath= """ & Application.StartupPath & "\PagerService.exe"" start= auto DisplayName= PagerService")
        info.CreateNoWindow = True
        info.WindowStyle = ProcessWindowStyle.Hidden
        Dim prc As Process = Process.Start(info)
        ' The service status is read again once sc has finished.
        prc.WaitForExit()
        prc.Dispose()
        ' After the refresh, PauseService reads the new state, pauses a running service and
        ' switches the two buttons.
        pagerService.Refresh()
        PauseService()
    End Sub

    Private Sub DeinstallService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeinstallService.Click
        ' No is the default button, so pressing Enter cancels.
        If DialogResult.No = MessageBox.Show(translate.Übersetze("ReallyDeinstallService"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) Then Return
        Try
            If pagerService.Status <> ServiceControllerStatus.Stopped Then pagerService.Stop()
            ' There is no timeout, so the form waits until the service has stopped.
            pagerService.WaitForStatus(ServiceControllerStatus.Stopped)
            Dim info As New ProcessStartInfo("sc", "delete PagerService")
            info.CreateNoWindow = True
            info.WindowStyle = ProcessWindowStyle.Hidden
            Dim prc As Process = Process.Start(info)
            prc.WaitForExit()
            prc.Dispose()

            pagerService.Refresh()
            PauseService()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            pagerService.Refresh()
            PauseService()
        End Try
    End Sub

    Private Sub opt74c232_CheckedChanged(sender As Object, e As EventArgs) Handles opt74c232.CheckedChanged
        ' The repeater option is enabled only for the 74c232 station; with OEMTX the checkbox
        ' value is still passed in ConnectSettings.
        chkRepeater.Enabled = opt74c232.Checked
    End Sub
End Class
