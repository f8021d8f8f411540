Partial Public Class frmSplash
    Inherits System.Windows.Forms.Form
    Friend WithEvents Telnet1 As AxTELNETLib.AxTelnet
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PanelTrial As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents lblROMID As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LFile1 As AxSKCLLib.AxLFile
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblTryIt As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelReg As System.Windows.Forms.Panel
    Friend WithEvents LabelSerial As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PanelActivate As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextRegKey1 As System.Windows.Forms.TextBox
    Friend WithEvents TextSession As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TextCompNo As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSplash))
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblTryIt = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelTrial = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblROMID = New System.Windows.Forms.Label
        Me.btnRegister = New System.Windows.Forms.Button
        Me.lblDays = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnContinue = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.PanelActivate = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextRegKey1 = New System.Windows.Forms.TextBox
        Me.TextSession = New System.Windows.Forms.TextBox
        Me.TextCompNo = New System.Windows.Forms.TextBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.LabelSerial = New System.Windows.Forms.Label
        Me.PanelReg = New System.Windows.Forms.Panel
        Me.LFile1 = New AxSKCLLib.AxLFile
        Me.Telnet1 = New AxTELNETLib.AxTelnet
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTrial.SuspendLayout()
        Me.PanelActivate.SuspendLayout()
        Me.PanelReg.SuspendLayout()
        CType(Me.LFile1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Telnet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem24, Me.MenuItem25, Me.MenuItem4, Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem5, Me.MenuItem26})
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 0
        Me.MenuItem24.Text = "SMDR &Manager"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 1
        Me.MenuItem25.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "&Help"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "&Properties"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "&Stop Data Collection"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 6
        Me.MenuItem5.Text = "About"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 7
        Me.MenuItem26.Text = "E&xit Program"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SMDR"
        '
        'lblTryIt
        '
        Me.lblTryIt.BackColor = System.Drawing.Color.Transparent
        Me.lblTryIt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTryIt.Location = New System.Drawing.Point(8, 8)
        Me.lblTryIt.Name = "lblTryIt"
        Me.lblTryIt.Size = New System.Drawing.Size(216, 16)
        Me.lblTryIt.TabIndex = 0
        Me.lblTryIt.Text = "Thank you for trying RaldaVo."
        Me.lblTryIt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(176, 304)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'PanelTrial
        '
        Me.PanelTrial.BackgroundImage = CType(resources.GetObject("PanelTrial.BackgroundImage"), System.Drawing.Image)
        Me.PanelTrial.Controls.Add(Me.Button1)
        Me.PanelTrial.Controls.Add(Me.Label7)
        Me.PanelTrial.Controls.Add(Me.lblROMID)
        Me.PanelTrial.Controls.Add(Me.btnRegister)
        Me.PanelTrial.Controls.Add(Me.lblDays)
        Me.PanelTrial.Controls.Add(Me.Label5)
        Me.PanelTrial.Controls.Add(Me.Label1)
        Me.PanelTrial.Controls.Add(Me.lblTryIt)
        Me.PanelTrial.Controls.Add(Me.btnContinue)
        Me.PanelTrial.Location = New System.Drawing.Point(176, 8)
        Me.PanelTrial.Name = "PanelTrial"
        Me.PanelTrial.Size = New System.Drawing.Size(248, 248)
        Me.PanelTrial.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(64, 176)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Help"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "ROM ID:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblROMID
        '
        Me.lblROMID.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.lblROMID.Location = New System.Drawing.Point(80, 96)
        Me.lblROMID.Name = "lblROMID"
        Me.lblROMID.Size = New System.Drawing.Size(136, 16)
        Me.lblROMID.TabIndex = 6
        Me.lblROMID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRegister
        '
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegister.Location = New System.Drawing.Point(64, 128)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(96, 23)
        Me.btnRegister.TabIndex = 5
        Me.btnRegister.Text = "Activate"
        '
        'lblDays
        '
        Me.lblDays.BackColor = System.Drawing.Color.Transparent
        Me.lblDays.Location = New System.Drawing.Point(152, 64)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(24, 16)
        Me.lblDays.TabIndex = 3
        Me.lblDays.Text = "14"
        Me.lblDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(56, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Days Remaining:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(64, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "UNREGISTERED TRIAL VERSION"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnContinue
        '
        Me.btnContinue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContinue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.Location = New System.Drawing.Point(64, 152)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(96, 23)
        Me.btnContinue.TabIndex = 4
        Me.btnContinue.Text = "Try It"
        '
        'btnExit
        '
        Me.btnExit.BackgroundImage = CType(resources.GetObject("btnExit.BackgroundImage"), System.Drawing.Image)
        Me.btnExit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(344, 272)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(80, 23)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Exit"
        '
        'PanelActivate
        '
        Me.PanelActivate.BackgroundImage = CType(resources.GetObject("PanelActivate.BackgroundImage"), System.Drawing.Image)
        Me.PanelActivate.Controls.Add(Me.Label9)
        Me.PanelActivate.Controls.Add(Me.LinkLabel1)
        Me.PanelActivate.Controls.Add(Me.Label8)
        Me.PanelActivate.Controls.Add(Me.Button2)
        Me.PanelActivate.Controls.Add(Me.TextRegKey1)
        Me.PanelActivate.Controls.Add(Me.TextSession)
        Me.PanelActivate.Controls.Add(Me.TextCompNo)
        Me.PanelActivate.Location = New System.Drawing.Point(176, 8)
        Me.PanelActivate.Name = "PanelActivate"
        Me.PanelActivate.Size = New System.Drawing.Size(264, 216)
        Me.PanelActivate.TabIndex = 8
        Me.PanelActivate.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(240, 40)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "The first digits of your Activation Code MUST match this Computer ID. If your cod" & _
        "e does not match it is not for this installation of RaldaVo."
        '
        'LinkLabel1
        '
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(24, 64)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(208, 16)
        Me.LinkLabel1.TabIndex = 8
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.product.example/Buyit"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(16, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(232, 48)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Enter the Activation Code you received from our website. If you have not obtaine" & _
        "d an access code please visit us on the web at:"
        '
        'Button2
        '
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(24, 128)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(216, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Activate"
        '
        'TextRegKey1
        '
        Me.TextRegKey1.Location = New System.Drawing.Point(168, 96)
        Me.TextRegKey1.Name = "TextRegKey1"
        Me.TextRegKey1.Size = New System.Drawing.Size(80, 20)
        Me.TextRegKey1.TabIndex = 2
        Me.TextRegKey1.Text = ""
        '
        'TextSession
        '
        Me.TextSession.Location = New System.Drawing.Point(80, 96)
        Me.TextSession.Name = "TextSession"
        Me.TextSession.Size = New System.Drawing.Size(80, 20)
        Me.TextSession.TabIndex = 1
        Me.TextSession.Text = ""
        '
        'TextCompNo
        '
        Me.TextCompNo.Enabled = False
        Me.TextCompNo.Location = New System.Drawing.Point(16, 96)
        Me.TextCompNo.Name = "TextCompNo"
        Me.TextCompNo.Size = New System.Drawing.Size(56, 20)
        Me.TextCompNo.TabIndex = 0
        Me.TextCompNo.Text = ""
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Documents and Settings\User\My Documents\Visual Studio Projects\SMDR\bin\ProS" & _
        "MDR.chm"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(48, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "REGISTERED VERSION"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(32, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(176, 16)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Thank you for purchasing RaldaVo."
        '
        'LabelSerial
        '
        Me.LabelSerial.BackColor = System.Drawing.Color.Transparent
        Me.LabelSerial.Location = New System.Drawing.Point(40, 176)
        Me.LabelSerial.Name = "LabelSerial"
        Me.LabelSerial.Size = New System.Drawing.Size(168, 23)
        Me.LabelSerial.TabIndex = 11
        Me.LabelSerial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelReg
        '
        Me.PanelReg.BackgroundImage = CType(resources.GetObject("PanelReg.BackgroundImage"), System.Drawing.Image)
        Me.PanelReg.Controls.Add(Me.Label10)
        Me.PanelReg.Controls.Add(Me.LabelSerial)
        Me.PanelReg.Controls.Add(Me.Label2)
        Me.PanelReg.Location = New System.Drawing.Point(184, 16)
        Me.PanelReg.Name = "PanelReg"
        Me.PanelReg.Size = New System.Drawing.Size(248, 232)
        Me.PanelReg.TabIndex = 12
        Me.PanelReg.Visible = False
        '
        'LFile1
        '
        Me.LFile1.Location = New System.Drawing.Point(192, 264)
        Me.LFile1.Name = "LFile1"
        Me.LFile1.OcxState = CType(resources.GetObject("LFile1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.LFile1.Size = New System.Drawing.Size(28, 28)
        Me.LFile1.TabIndex = 13
        '
        'Telnet1
        '
        Me.Telnet1.Enabled = True
        Me.Telnet1.Location = New System.Drawing.Point(240, 264)
        Me.Telnet1.Name = "Telnet1"
        Me.Telnet1.OcxState = CType(resources.GetObject("Telnet1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Telnet1.Size = New System.Drawing.Size(28, 28)
        Me.Telnet1.TabIndex = 14
        '
        'Timer2
        '
        Me.Timer2.Interval = 65535
        '
        'frmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(434, 304)
        Me.Controls.Add(Me.Telnet1)
        Me.Controls.Add(Me.LFile1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.PanelTrial)
        Me.Controls.Add(Me.PanelReg)
        Me.Controls.Add(Me.PanelActivate)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RaldaVo "
        Me.TopMost = True
        Me.PanelTrial.ResumeLayout(False)
        Me.PanelActivate.ResumeLayout(False)
        Me.PanelReg.ResumeLayout(False)
        CType(Me.LFile1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Telnet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
