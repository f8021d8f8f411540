Partial Class frmSetupWizard
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetupWizard))
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.PanelRS232 = New System.Windows.Forms.Panel
        Me.pnlTCP = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtTCPPassword = New System.Windows.Forms.TextBox
        Me.txtTCPPort = New System.Windows.Forms.TextBox
        Me.txtTCPHost = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.ComboBaud = New System.Windows.Forms.ComboBox
        Me.ComboParity = New System.Windows.Forms.ComboBox
        Me.ComboStopBits = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboDataBits = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboPort = New System.Windows.Forms.ComboBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.PanelData = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.chkRunOnStart = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.PanelModel = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.PanelWebServer = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtWebServerPort = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cWebServer = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.PanelRS232.SuspendLayout()
        Me.pnlTCP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelData.SuspendLayout()
        Me.PanelModel.SuspendLayout()
        Me.PanelWebServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(128, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Model:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(128, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Manufacturer:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(232, 176)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox2.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(232, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 88)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Select the Manufacturer and Model of your telephone switch:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(232, 136)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(128, 21)
        Me.ComboBox1.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(312, 272)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Next >>"
        '
        'PanelRS232
        '
        Me.PanelRS232.BackColor = System.Drawing.SystemColors.Control
        Me.PanelRS232.BackgroundImage = CType(resources.GetObject("PanelRS232.BackgroundImage"), System.Drawing.Image)
        Me.PanelRS232.Controls.Add(Me.Panel1)
        Me.PanelRS232.Controls.Add(Me.pnlTCP)
        Me.PanelRS232.Controls.Add(Me.PictureBox2)
        Me.PanelRS232.Controls.Add(Me.Label10)
        Me.PanelRS232.Controls.Add(Me.Label8)
        Me.PanelRS232.Controls.Add(Me.ComboPort)
        Me.PanelRS232.Controls.Add(Me.Button3)
        Me.PanelRS232.Controls.Add(Me.Button2)
        Me.PanelRS232.Location = New System.Drawing.Point(8, 0)
        Me.PanelRS232.Name = "PanelRS232"
        Me.PanelRS232.Size = New System.Drawing.Size(400, 300)
        Me.PanelRS232.TabIndex = 3
        Me.PanelRS232.Visible = False
        '
        'pnlTCP
        '
        Me.pnlTCP.BackColor = System.Drawing.Color.White
        Me.pnlTCP.Controls.Add(Me.Label18)
        Me.pnlTCP.Controls.Add(Me.Label17)
        Me.pnlTCP.Controls.Add(Me.Label16)
        Me.pnlTCP.Controls.Add(Me.txtTCPPassword)
        Me.pnlTCP.Controls.Add(Me.txtTCPPort)
        Me.pnlTCP.Controls.Add(Me.txtTCPHost)
        Me.pnlTCP.Location = New System.Drawing.Point(216, 112)
        Me.pnlTCP.Name = "pnlTCP"
        Me.pnlTCP.Size = New System.Drawing.Size(184, 128)
        Me.pnlTCP.TabIndex = 16
        Me.pnlTCP.Visible = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 16)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "IP Address:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label17.Location = New System.Drawing.Point(8, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Password:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label16.Location = New System.Drawing.Point(8, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 16)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Port:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTCPPassword
        '
        Me.txtTCPPassword.Location = New System.Drawing.Point(80, 72)
        Me.txtTCPPassword.MaxLength = 10
        Me.txtTCPPassword.Name = "txtTCPPassword"
        Me.txtTCPPassword.Size = New System.Drawing.Size(80, 20)
        Me.txtTCPPassword.TabIndex = 2
        Me.txtTCPPassword.Text = "PCCSMDR"
        '
        'txtTCPPort
        '
        Me.txtTCPPort.Location = New System.Drawing.Point(80, 40)
        Me.txtTCPPort.MaxLength = 5
        Me.txtTCPPort.Name = "txtTCPPort"
        Me.txtTCPPort.Size = New System.Drawing.Size(40, 20)
        Me.txtTCPPort.TabIndex = 1
        Me.txtTCPPort.Text = "2300"
        '
        'txtTCPHost
        '
        Me.txtTCPHost.Location = New System.Drawing.Point(80, 8)
        Me.txtTCPHost.MaxLength = 15
        Me.txtTCPHost.Name = "txtTCPHost"
        Me.txtTCPHost.Size = New System.Drawing.Size(96, 20)
        Me.txtTCPHost.TabIndex = 0
        Me.txtTCPHost.Text = ""
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.ComboBaud)
        Me.Panel1.Controls.Add(Me.ComboParity)
        Me.Panel1.Controls.Add(Me.ComboStopBits)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.ComboDataBits)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Location = New System.Drawing.Point(224, 112)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(168, 144)
        Me.Panel1.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Stop Bits:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBaud
        '
        Me.ComboBaud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBaud.Items.AddRange(New Object() {"2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.ComboBaud.Location = New System.Drawing.Point(72, 8)
        Me.ComboBaud.Name = "ComboBaud"
        Me.ComboBaud.Size = New System.Drawing.Size(88, 21)
        Me.ComboBaud.TabIndex = 2
        '
        'ComboParity
        '
        Me.ComboParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboParity.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
        Me.ComboParity.Location = New System.Drawing.Point(72, 40)
        Me.ComboParity.Name = "ComboParity"
        Me.ComboParity.Size = New System.Drawing.Size(88, 21)
        Me.ComboParity.TabIndex = 6
        '
        'ComboStopBits
        '
        Me.ComboStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStopBits.Items.AddRange(New Object() {"0", "1", "2"})
        Me.ComboStopBits.Location = New System.Drawing.Point(72, 104)
        Me.ComboStopBits.Name = "ComboStopBits"
        Me.ComboStopBits.Size = New System.Drawing.Size(88, 21)
        Me.ComboStopBits.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Parity:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(8, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Data Bits:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDataBits
        '
        Me.ComboDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDataBits.Items.AddRange(New Object() {"8", "7", "6", "5"})
        Me.ComboDataBits.Location = New System.Drawing.Point(72, 72)
        Me.ComboDataBits.Name = "ComboDataBits"
        Me.ComboDataBits.Size = New System.Drawing.Size(88, 21)
        Me.ComboDataBits.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Baud:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(100, 56)
        Me.PictureBox2.TabIndex = 14
        Me.PictureBox2.TabStop = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(176, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 24)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Select the Connection Settings"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Location = New System.Drawing.Point(216, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Connect Using:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboPort
        '
        Me.ComboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPort.Location = New System.Drawing.Point(304, 88)
        Me.ComboPort.Name = "ComboPort"
        Me.ComboPort.Size = New System.Drawing.Size(88, 21)
        Me.ComboPort.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.BackgroundImage = CType(resources.GetObject("Button3.BackgroundImage"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(240, 272)
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "<< Back"
        '
        'Button2
        '
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(312, 272)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Next >>"
        '
        'Button4
        '
        Me.Button4.BackgroundImage = CType(resources.GetObject("Button4.BackgroundImage"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(248, 264)
        Me.Button4.Name = "Button4"
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "<< Back"
        '
        'Button5
        '
        Me.Button5.BackgroundImage = CType(resources.GetObject("Button5.BackgroundImage"), System.Drawing.Image)
        Me.Button5.Location = New System.Drawing.Point(328, 264)
        Me.Button5.Name = "Button5"
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Done"
        '
        'PanelData
        '
        Me.PanelData.BackgroundImage = CType(resources.GetObject("PanelData.BackgroundImage"), System.Drawing.Image)
        Me.PanelData.Controls.Add(Me.PictureBox4)
        Me.PanelData.Controls.Add(Me.chkRunOnStart)
        Me.PanelData.Controls.Add(Me.Label9)
        Me.PanelData.Controls.Add(Me.Button5)
        Me.PanelData.Controls.Add(Me.Button4)
        Me.PanelData.Location = New System.Drawing.Point(0, 8)
        Me.PanelData.Name = "PanelData"
        Me.PanelData.Size = New System.Drawing.Size(416, 300)
        Me.PanelData.TabIndex = 6
        Me.PanelData.Visible = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(24, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(100, 56)
        Me.PictureBox4.TabIndex = 14
        Me.PictureBox4.TabStop = False
        '
        'chkRunOnStart
        '
        Me.chkRunOnStart.BackColor = System.Drawing.Color.Transparent
        Me.chkRunOnStart.Checked = True
        Me.chkRunOnStart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRunOnStart.Location = New System.Drawing.Point(232, 104)
        Me.chkRunOnStart.Name = "chkRunOnStart"
        Me.chkRunOnStart.Size = New System.Drawing.Size(168, 40)
        Me.chkRunOnStart.TabIndex = 10
        Me.chkRunOnStart.Text = "Start Data Collection on Computer Start"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(272, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 24)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Preferences"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelModel
        '
        Me.PanelModel.BackgroundImage = CType(resources.GetObject("PanelModel.BackgroundImage"), System.Drawing.Image)
        Me.PanelModel.Controls.Add(Me.PictureBox1)
        Me.PanelModel.Controls.Add(Me.Button6)
        Me.PanelModel.Controls.Add(Me.Label1)
        Me.PanelModel.Controls.Add(Me.Label2)
        Me.PanelModel.Controls.Add(Me.ComboBox2)
        Me.PanelModel.Controls.Add(Me.ComboBox1)
        Me.PanelModel.Controls.Add(Me.Button1)
        Me.PanelModel.Controls.Add(Me.Label3)
        Me.PanelModel.Location = New System.Drawing.Point(8, 0)
        Me.PanelModel.Name = "PanelModel"
        Me.PanelModel.Size = New System.Drawing.Size(392, 300)
        Me.PanelModel.TabIndex = 7
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 56)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'Button6
        '
        Me.Button6.BackgroundImage = CType(resources.GetObject("Button6.BackgroundImage"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(16, 256)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(96, 24)
        Me.Button6.TabIndex = 12
        Me.Button6.Text = "Advanced"
        '
        'PanelWebServer
        '
        Me.PanelWebServer.BackgroundImage = CType(resources.GetObject("PanelWebServer.BackgroundImage"), System.Drawing.Image)
        Me.PanelWebServer.Controls.Add(Me.PictureBox3)
        Me.PanelWebServer.Controls.Add(Me.Label12)
        Me.PanelWebServer.Controls.Add(Me.txtWebServerPort)
        Me.PanelWebServer.Controls.Add(Me.Label14)
        Me.PanelWebServer.Controls.Add(Me.cWebServer)
        Me.PanelWebServer.Controls.Add(Me.Label11)
        Me.PanelWebServer.Controls.Add(Me.Button7)
        Me.PanelWebServer.Controls.Add(Me.Button8)
        Me.PanelWebServer.Location = New System.Drawing.Point(8, 8)
        Me.PanelWebServer.Name = "PanelWebServer"
        Me.PanelWebServer.Size = New System.Drawing.Size(408, 300)
        Me.PanelWebServer.TabIndex = 8
        Me.PanelWebServer.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(16, 8)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(100, 56)
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(232, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 23)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Web Server Port:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWebServerPort
        '
        Me.txtWebServerPort.Location = New System.Drawing.Point(320, 168)
        Me.txtWebServerPort.MaxLength = 5
        Me.txtWebServerPort.Name = "txtWebServerPort"
        Me.txtWebServerPort.Size = New System.Drawing.Size(40, 20)
        Me.txtWebServerPort.TabIndex = 21
        Me.txtWebServerPort.Text = "80"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(232, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 23)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Web Server:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cWebServer
        '
        Me.cWebServer.Items.AddRange(New Object() {"Cassini Web Server"})
        Me.cWebServer.Location = New System.Drawing.Point(240, 128)
        Me.cWebServer.Name = "cWebServer"
        Me.cWebServer.Size = New System.Drawing.Size(144, 21)
        Me.cWebServer.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(248, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 24)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Web Server "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button7
        '
        Me.Button7.BackgroundImage = CType(resources.GetObject("Button7.BackgroundImage"), System.Drawing.Image)
        Me.Button7.Location = New System.Drawing.Point(320, 264)
        Me.Button7.Name = "Button7"
        Me.Button7.TabIndex = 3
        Me.Button7.Text = "Next >>"
        '
        'Button8
        '
        Me.Button8.BackgroundImage = CType(resources.GetObject("Button8.BackgroundImage"), System.Drawing.Image)
        Me.Button8.Location = New System.Drawing.Point(240, 264)
        Me.Button8.Name = "Button8"
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "<< Back"
        '
        'frmSetupWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(418, 312)
        Me.Controls.Add(Me.PanelModel)
        Me.Controls.Add(Me.PanelWebServer)
        Me.Controls.Add(Me.PanelData)
        Me.Controls.Add(Me.PanelRS232)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSetupWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RaldaVo Setup Wizard"
        Me.PanelRS232.ResumeLayout(False)
        Me.pnlTCP.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelData.ResumeLayout(False)
        Me.PanelModel.ResumeLayout(False)
        Me.PanelWebServer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboStopBits As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBaud As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PanelModel As System.Windows.Forms.Panel
    Friend WithEvents PanelRS232 As System.Windows.Forms.Panel
    Friend WithEvents PanelData As System.Windows.Forms.Panel
    Friend WithEvents chkRunOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PanelWebServer As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtWebServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cWebServer As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTCP As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtTCPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtTCPPort As System.Windows.Forms.TextBox
    Friend WithEvents txtTCPHost As System.Windows.Forms.TextBox
#End Region

End Class
