<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPager
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmbCom = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.pagerService = New System.ServiceProcess.ServiceController()
        Me.cmbSprache = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.picCodeStatus = New System.Windows.Forms.PictureBox()
        Me.DeinstallService = New System.Windows.Forms.Button()
        Me.InstallService = New System.Windows.Forms.Button()
        Me.chkRepeater = New System.Windows.Forms.CheckBox()
        Me.label = New System.Windows.Forms.Label()
        Me.txtRestaurantId = New System.Windows.Forms.TextBox()
        Me.optOEMTX = New System.Windows.Forms.RadioButton()
        Me.opt74c232 = New System.Windows.Forms.RadioButton()
        Me.lblTestVersion = New System.Windows.Forms.Label()
        CType(Me.picCodeStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 203)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Tag = "COMPort"
        Me.Label5.Text = "COM Schnittstelle:"
        '
        'cmdOk
        '
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOk.Location = New System.Drawing.Point(7, 262)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 15
        Me.cmdOk.Tag = "Set"
        Me.cmdOk.Text = "Einstellen"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmbCom
        '
        Me.cmbCom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbCom.FormattingEnabled = True
        Me.cmbCom.Location = New System.Drawing.Point(106, 200)
        Me.cmbCom.Name = "cmbCom"
        Me.cmbCom.Size = New System.Drawing.Size(135, 21)
        Me.cmbCom.TabIndex = 13
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(12, 234)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(86, 13)
        Me.lblStatus.TabIndex = 14
        Me.lblStatus.Tag = "NotConnected"
        Me.lblStatus.Text = "Nicht verbunden"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(169, 262)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbbrechen.TabIndex = 16
        Me.cmdAbbrechen.Tag = "Close"
        Me.cmdAbbrechen.Text = "Schließen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'pagerService
        '
        Me.pagerService.ServiceName = "PagerService"
        '
        'cmbSprache
        '
        Me.cmbSprache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSprache.FormattingEnabled = True
        Me.cmbSprache.Location = New System.Drawing.Point(12, 12)
        Me.cmbSprache.Name = "cmbSprache"
        Me.cmbSprache.Size = New System.Drawing.Size(121, 21)
        Me.cmbSprache.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Tag = "SystemID"
        Me.Label1.Text = "Sytem ID:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Tag = "ActivationCode"
        Me.Label2.Text = "Freischaltcode:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(109, 70)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(113, 20)
        Me.txtCode.TabIndex = 4
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(109, 46)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(113, 20)
        Me.txtID.TabIndex = 2
        Me.txtID.Text = "SD78D78D"
        '
        'picCodeStatus
        '
        Me.picCodeStatus.Location = New System.Drawing.Point(228, 73)
        Me.picCodeStatus.Name = "picCodeStatus"
        Me.picCodeStatus.Size = New System.Drawing.Size(16, 16)
        Me.picCodeStatus.TabIndex = 23
        Me.picCodeStatus.TabStop = False
        '
        'DeinstallService
        '
        Me.DeinstallService.Location = New System.Drawing.Point(130, 96)
        Me.DeinstallService.Name = "DeinstallService"
        Me.DeinstallService.Size = New System.Drawing.Size(114, 23)
        Me.DeinstallService.TabIndex = 6
        Me.DeinstallService.Tag = "DeinstallService"
        Me.DeinstallService.Text = "Deinstalliere Service"
        Me.DeinstallService.UseVisualStyleBackColor = True
        '
        'InstallService
        '
        Me.InstallService.Location = New System.Drawing.Point(16, 96)
        Me.InstallService.Name = "InstallService"
        Me.InstallService.Size = New System.Drawing.Size(108, 23)
        Me.InstallService.TabIndex = 5
        Me.InstallService.Tag = "InstallService"
        Me.InstallService.Text = "Installiere Service"
        Me.InstallService.UseVisualStyleBackColor = True
        '
        'chkRepeater
        '
        Me.chkRepeater.AutoSize = True
        Me.chkRepeater.Location = New System.Drawing.Point(12, 148)
        Me.chkRepeater.Name = "chkRepeater"
        Me.chkRepeater.Size = New System.Drawing.Size(126, 17)
        Me.chkRepeater.TabIndex = 9
        Me.chkRepeater.Tag = "UseRepeater"
        Me.chkRepeater.Text = "Repeater verwenden"
        Me.chkRepeater.UseVisualStyleBackColor = True
        '
        'label
        '
        Me.label.AutoSize = True
        Me.label.Location = New System.Drawing.Point(9, 174)
        Me.label.Name = "label"
        Me.label.Size = New System.Drawing.Size(58, 13)
        Me.label.TabIndex = 10
        Me.label.Text = "System ID:"
        '
        'txtRestaurantId
        '
        Me.txtRestaurantId.Location = New System.Drawing.Point(73, 171)
        Me.txtRestaurantId.Name = "txtRestaurantId"
        Me.txtRestaurantId.Size = New System.Drawing.Size(100, 20)
        Me.txtRestaurantId.TabIndex = 11
        '
        'optOEMTX
        '
        Me.optOEMTX.AutoSize = True
        Me.optOEMTX.Location = New System.Drawing.Point(130, 125)
        Me.optOEMTX.Name = "optOEMTX"
        Me.optOEMTX.Size = New System.Drawing.Size(90, 17)
        Me.optOEMTX.TabIndex = 8
        Me.optOEMTX.Text = "LRS OEM TX"
        Me.optOEMTX.UseVisualStyleBackColor = True
        '
        'opt74c232
        '
        Me.opt74c232.AutoSize = True
        Me.opt74c232.Checked = True
        Me.opt74c232.Location = New System.Drawing.Point(12, 125)
        Me.opt74c232.Name = "opt74c232"
        Me.opt74c232.Size = New System.Drawing.Size(103, 17)
        Me.opt74c232.TabIndex = 7
        Me.opt74c232.TabStop = True
        Me.opt74c232.Text = "LRS TX-74C232"
        Me.opt74c232.UseVisualStyleBackColor = True
        '
        'lblTestVersion
        '
        Me.lblTestVersion.AutoSize = True
        Me.lblTestVersion.Location = New System.Drawing.Point(106, 73)
        Me.lblTestVersion.Name = "lblTestVersion"
        Me.lblTestVersion.Size = New System.Drawing.Size(86, 13)
        Me.lblTestVersion.TabIndex = 24
        Me.lblTestVersion.Text = "TEST VERSION"
        Me.lblTestVersion.Visible = False
        '
        'frmPager
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(259, 297)
        Me.Controls.Add(Me.lblTestVersion)
        Me.Controls.Add(Me.opt74c232)
        Me.Controls.Add(Me.optOEMTX)
        Me.Controls.Add(Me.txtRestaurantId)
        Me.Controls.Add(Me.label)
        Me.Controls.Add(Me.chkRepeater)
        Me.Controls.Add(Me.InstallService)
        Me.Controls.Add(Me.DeinstallService)
        Me.Controls.Add(Me.picCodeStatus)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbSprache)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmbCom)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPager"
        Me.Text = "Pager Software  Alpha11"
        CType(Me.picCodeStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents cmbCom As System.Windows.Forms.ComboBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents cmdOk As System.Windows.Forms.Button
    Private WithEvents pagerService As System.ServiceProcess.ServiceController
    Private WithEvents lblStatus As System.Windows.Forms.Label
    Private WithEvents cmdAbbrechen As System.Windows.Forms.Button
    Private WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents txtCode As System.Windows.Forms.TextBox
    Private WithEvents txtID As System.Windows.Forms.TextBox
    Private WithEvents picCodeStatus As System.Windows.Forms.PictureBox
    Private WithEvents DeinstallService As System.Windows.Forms.Button
    Private WithEvents InstallService As System.Windows.Forms.Button
    Private WithEvents chkRepeater As System.Windows.Forms.CheckBox
    Private WithEvents label As System.Windows.Forms.Label
    Private WithEvents txtRestaurantId As System.Windows.Forms.TextBox
    Private WithEvents optOEMTX As System.Windows.Forms.RadioButton
    Private WithEvents opt74c232 As System.Windows.Forms.RadioButton
    Friend WithEvents lblTestVersion As System.Windows.Forms.Label

End Class
