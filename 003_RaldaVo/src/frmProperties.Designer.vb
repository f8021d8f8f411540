<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProperties
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkRunOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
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
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtWebServerPort As System.Windows.Forms.TextBox
    Friend WithEvents cWebServer As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents pnlRS232 As System.Windows.Forms.Panel
    Friend WithEvents pnlTCP As System.Windows.Forms.Panel
    Friend WithEvents txtTCPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtTCPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtTCPPort As System.Windows.Forms.TextBox

   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProperties))
      Me.TabControl1 = New System.Windows.Forms.TabControl
      Me.TabPage1 = New System.Windows.Forms.TabPage
      Me.Button3 = New System.Windows.Forms.Button
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.ComboBox2 = New System.Windows.Forms.ComboBox
      Me.ComboBox1 = New System.Windows.Forms.ComboBox
      Me.TabPage2 = New System.Windows.Forms.TabPage
      Me.Label10 = New System.Windows.Forms.Label
      Me.Label8 = New System.Windows.Forms.Label
      Me.ComboPort = New System.Windows.Forms.ComboBox
      Me.pnlRS232 = New System.Windows.Forms.Panel
      Me.Label7 = New System.Windows.Forms.Label
      Me.ComboStopBits = New System.Windows.Forms.ComboBox
      Me.Label4 = New System.Windows.Forms.Label
      Me.ComboParity = New System.Windows.Forms.ComboBox
      Me.Label5 = New System.Windows.Forms.Label
      Me.ComboDataBits = New System.Windows.Forms.ComboBox
      Me.Label6 = New System.Windows.Forms.Label
      Me.ComboBaud = New System.Windows.Forms.ComboBox
      Me.pnlTCP = New System.Windows.Forms.Panel
      Me.Label18 = New System.Windows.Forms.Label
      Me.Label17 = New System.Windows.Forms.Label
      Me.Label16 = New System.Windows.Forms.Label
      Me.txtTCPPassword = New System.Windows.Forms.TextBox
      Me.txtTCPPort = New System.Windows.Forms.TextBox
      Me.txtTCPHost = New System.Windows.Forms.TextBox
      Me.TabPage3 = New System.Windows.Forms.TabPage
      Me.Label15 = New System.Windows.Forms.Label
      Me.Label14 = New System.Windows.Forms.Label
      Me.Label13 = New System.Windows.Forms.Label
      Me.Label12 = New System.Windows.Forms.Label
      Me.txtWebServerPort = New System.Windows.Forms.TextBox
      Me.Label11 = New System.Windows.Forms.Label
      Me.cWebServer = New System.Windows.Forms.ComboBox
      Me.TabPage4 = New System.Windows.Forms.TabPage
      Me.chkRunOnStart = New System.Windows.Forms.CheckBox
      Me.Label9 = New System.Windows.Forms.Label
      Me.Button1 = New System.Windows.Forms.Button
      Me.Button2 = New System.Windows.Forms.Button
      Me.TabControl1.SuspendLayout()
      Me.TabPage1.SuspendLayout()
      Me.TabPage2.SuspendLayout()
      Me.pnlRS232.SuspendLayout()
      Me.pnlTCP.SuspendLayout()
      Me.TabPage3.SuspendLayout()
      Me.TabPage4.SuspendLayout()
      Me.SuspendLayout()
      '
      'TabControl1
      '
      Me.TabControl1.Controls.Add(Me.TabPage1)
      Me.TabControl1.Controls.Add(Me.TabPage2)
      Me.TabControl1.Controls.Add(Me.TabPage3)
      Me.TabControl1.Controls.Add(Me.TabPage4)
      Me.TabControl1.Location = New System.Drawing.Point(0, 0)
      Me.TabControl1.Name = "TabControl1"
      Me.TabControl1.SelectedIndex = 0
      Me.TabControl1.Size = New System.Drawing.Size(312, 320)
      Me.TabControl1.TabIndex = 0
      '
      'TabPage1
      '
      Me.TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), System.Drawing.Image)
      Me.TabPage1.Controls.Add(Me.Button3)
      Me.TabPage1.Controls.Add(Me.Label2)
      Me.TabPage1.Controls.Add(Me.Label3)
      Me.TabPage1.Controls.Add(Me.Label1)
      Me.TabPage1.Controls.Add(Me.ComboBox2)
      Me.TabPage1.Controls.Add(Me.ComboBox1)
      Me.TabPage1.Location = New System.Drawing.Point(4, 22)
      Me.TabPage1.Name = "TabPage1"
      Me.TabPage1.Size = New System.Drawing.Size(304, 294)
      Me.TabPage1.TabIndex = 0
      Me.TabPage1.Text = "Switch"
      '
      'Button3
      '
      Me.Button3.BackgroundImage = CType(resources.GetObject("Button3.BackgroundImage"), System.Drawing.Image)
      Me.Button3.Location = New System.Drawing.Point(160, 224)
      Me.Button3.Name = "Button3"
      Me.Button3.Size = New System.Drawing.Size(96, 24)
      Me.Button3.TabIndex = 15
      Me.Button3.Text = "Advanced"
      '
      'Label2
      '
      Me.Label2.BackColor = System.Drawing.Color.Transparent
      Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Label2.Location = New System.Drawing.Point(16, 64)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(80, 23)
      Me.Label2.TabIndex = 13
      Me.Label2.Text = "Manufacturer:"
      Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label3
      '
      Me.Label3.BackColor = System.Drawing.Color.Transparent
      Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Label3.Location = New System.Drawing.Point(16, 104)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(80, 23)
      Me.Label3.TabIndex = 14
      Me.Label3.Text = "Model:"
      Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label1
      '
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Label1.Location = New System.Drawing.Point(40, 8)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(208, 32)
      Me.Label1.TabIndex = 11
      Me.Label1.Text = "Select the Manufacturer and Model of your telephone switch:"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'ComboBox2
      '
      Me.ComboBox2.Location = New System.Drawing.Point(104, 104)
      Me.ComboBox2.Name = "ComboBox2"
      Me.ComboBox2.Size = New System.Drawing.Size(121, 21)
      Me.ComboBox2.TabIndex = 12
      '
      'ComboBox1
      '
      Me.ComboBox1.Location = New System.Drawing.Point(104, 64)
      Me.ComboBox1.Name = "ComboBox1"
      Me.ComboBox1.Size = New System.Drawing.Size(128, 21)
      Me.ComboBox1.TabIndex = 10
      '
      'TabPage2
      '
      Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
      Me.TabPage2.Controls.Add(Me.pnlRS232)
      Me.TabPage2.Controls.Add(Me.pnlTCP)
      Me.TabPage2.Controls.Add(Me.Label10)
      Me.TabPage2.Controls.Add(Me.Label8)
      Me.TabPage2.Controls.Add(Me.ComboPort)
      Me.TabPage2.Location = New System.Drawing.Point(4, 22)
      Me.TabPage2.Name = "TabPage2"
      Me.TabPage2.Size = New System.Drawing.Size(304, 294)
      Me.TabPage2.TabIndex = 1
      Me.TabPage2.Text = "Connection"
      '
      'Label10
      '
      Me.Label10.BackColor = System.Drawing.Color.Transparent
      Me.Label10.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label10.Location = New System.Drawing.Point(48, 16)
      Me.Label10.Name = "Label10"
      Me.Label10.Size = New System.Drawing.Size(208, 24)
      Me.Label10.TabIndex = 21
      Me.Label10.Text = "Select the Connection Settings"
      Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'Label8
      '
      Me.Label8.BackColor = System.Drawing.Color.Transparent
      Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label8.Location = New System.Drawing.Point(40, 48)
      Me.Label8.Name = "Label8"
      Me.Label8.Size = New System.Drawing.Size(88, 16)
      Me.Label8.TabIndex = 12
      Me.Label8.Text = "Connect Using:"
      Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'ComboPort
      '
      Me.ComboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.ComboPort.Items.AddRange(New Object() {"TCP/IP"})
      Me.ComboPort.Location = New System.Drawing.Point(136, 48)
      Me.ComboPort.Name = "ComboPort"
      Me.ComboPort.Size = New System.Drawing.Size(88, 21)
      Me.ComboPort.TabIndex = 11
      '
      'pnlRS232
      '
      Me.pnlRS232.BackColor = System.Drawing.Color.White
      Me.pnlRS232.Controls.Add(Me.Label7)
      Me.pnlRS232.Controls.Add(Me.ComboStopBits)
      Me.pnlRS232.Controls.Add(Me.Label4)
      Me.pnlRS232.Controls.Add(Me.ComboParity)
      Me.pnlRS232.Controls.Add(Me.Label5)
      Me.pnlRS232.Controls.Add(Me.ComboDataBits)
      Me.pnlRS232.Controls.Add(Me.Label6)
      Me.pnlRS232.Controls.Add(Me.ComboBaud)
      Me.pnlRS232.Location = New System.Drawing.Point(48, 80)
      Me.pnlRS232.Name = "pnlRS232"
      Me.pnlRS232.Size = New System.Drawing.Size(200, 152)
      Me.pnlRS232.TabIndex = 3
      '
      'Label7
      '
      Me.Label7.BackColor = System.Drawing.Color.Transparent
      Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label7.Location = New System.Drawing.Point(24, 112)
      Me.Label7.Name = "Label7"
      Me.Label7.Size = New System.Drawing.Size(72, 16)
      Me.Label7.TabIndex = 20
      Me.Label7.Text = "Stop Bits:"
      Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'ComboStopBits
      '
      Me.ComboStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.ComboStopBits.Items.AddRange(New Object() {"0", "1", "2"})
      Me.ComboStopBits.Location = New System.Drawing.Point(104, 112)
      Me.ComboStopBits.Name = "ComboStopBits"
      Me.ComboStopBits.Size = New System.Drawing.Size(88, 21)
      Me.ComboStopBits.TabIndex = 19
      '
      'Label4
      '
      Me.Label4.BackColor = System.Drawing.Color.Transparent
      Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label4.Location = New System.Drawing.Point(24, 48)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(64, 16)
      Me.Label4.TabIndex = 18
      Me.Label4.Text = "Parity:"
      Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'ComboParity
      '
      Me.ComboParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.ComboParity.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
      Me.ComboParity.Location = New System.Drawing.Point(104, 48)
      Me.ComboParity.Name = "ComboParity"
      Me.ComboParity.Size = New System.Drawing.Size(88, 21)
      Me.ComboParity.TabIndex = 17
      '
      'Label5
      '
      Me.Label5.BackColor = System.Drawing.Color.Transparent
      Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label5.Location = New System.Drawing.Point(24, 80)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(72, 16)
      Me.Label5.TabIndex = 16
      Me.Label5.Text = "Data Bits:"
      Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'ComboDataBits
      '
      Me.ComboDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.ComboDataBits.Items.AddRange(New Object() {"8", "7", "6", "5"})
      Me.ComboDataBits.Location = New System.Drawing.Point(104, 80)
      Me.ComboDataBits.Name = "ComboDataBits"
      Me.ComboDataBits.Size = New System.Drawing.Size(88, 21)
      Me.ComboDataBits.TabIndex = 15
      '
      'Label6
      '
      Me.Label6.BackColor = System.Drawing.Color.Transparent
      Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label6.Location = New System.Drawing.Point(0, 16)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(88, 16)
      Me.Label6.TabIndex = 14
      Me.Label6.Text = "Bits Per Second"
      Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'ComboBaud
      '
      Me.ComboBaud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.ComboBaud.Items.AddRange(New Object() {"2400", "4800", "9600", "19200", "38400", "57600", "115200"})
      Me.ComboBaud.Location = New System.Drawing.Point(104, 16)
      Me.ComboBaud.Name = "ComboBaud"
      Me.ComboBaud.Size = New System.Drawing.Size(88, 21)
      Me.ComboBaud.TabIndex = 13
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
      Me.pnlTCP.Location = New System.Drawing.Point(56, 80)
      Me.pnlTCP.Name = "pnlTCP"
      Me.pnlTCP.Size = New System.Drawing.Size(192, 160)
      Me.pnlTCP.TabIndex = 3
      Me.pnlTCP.Visible = False
      '
      'Label18
      '
      Me.Label18.BackColor = System.Drawing.Color.Transparent
      Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.Label18.Location = New System.Drawing.Point(8, 24)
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
      Me.Label17.Location = New System.Drawing.Point(8, 88)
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
      Me.Label16.Location = New System.Drawing.Point(8, 56)
      Me.Label16.Name = "Label16"
      Me.Label16.Size = New System.Drawing.Size(64, 16)
      Me.Label16.TabIndex = 19
      Me.Label16.Text = "Port:"
      Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'txtTCPPassword
      '
      Me.txtTCPPassword.Location = New System.Drawing.Point(80, 88)
      Me.txtTCPPassword.MaxLength = 10
      Me.txtTCPPassword.Name = "txtTCPPassword"
      Me.txtTCPPassword.Size = New System.Drawing.Size(80, 20)
      Me.txtTCPPassword.TabIndex = 2
      Me.txtTCPPassword.Text = "PCCSMDR"
      '
      'txtTCPPort
      '
      Me.txtTCPPort.Location = New System.Drawing.Point(80, 56)
      Me.txtTCPPort.MaxLength = 5
      Me.txtTCPPort.Name = "txtTCPPort"
      Me.txtTCPPort.Size = New System.Drawing.Size(48, 20)
      Me.txtTCPPort.TabIndex = 1
      Me.txtTCPPort.Text = "2300"
      '
      'txtTCPHost
      '
      Me.txtTCPHost.Location = New System.Drawing.Point(80, 24)
      Me.txtTCPHost.MaxLength = 15
      Me.txtTCPHost.Name = "txtTCPHost"
      Me.txtTCPHost.TabIndex = 0
      Me.txtTCPHost.Text = ""
      '
      'TabPage3
      '
      Me.TabPage3.BackgroundImage = CType(resources.GetObject("TabPage3.BackgroundImage"), System.Drawing.Image)
      Me.TabPage3.Controls.Add(Me.Label15)
      Me.TabPage3.Controls.Add(Me.Label14)
      Me.TabPage3.Controls.Add(Me.Label13)
      Me.TabPage3.Controls.Add(Me.Label12)
      Me.TabPage3.Controls.Add(Me.txtWebServerPort)
      Me.TabPage3.Controls.Add(Me.Label11)
      Me.TabPage3.Controls.Add(Me.cWebServer)
      Me.TabPage3.Location = New System.Drawing.Point(4, 22)
      Me.TabPage3.Name = "TabPage3"
      Me.TabPage3.Size = New System.Drawing.Size(304, 294)
      Me.TabPage3.TabIndex = 2
      Me.TabPage3.Text = "Web Server"
      '
      'Label15
      '
      Me.Label15.BackColor = System.Drawing.Color.Transparent
      Me.Label15.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label15.Location = New System.Drawing.Point(48, 8)
      Me.Label15.Name = "Label15"
      Me.Label15.Size = New System.Drawing.Size(208, 24)
      Me.Label15.TabIndex = 22
      Me.Label15.Text = "Select the Web Server settings"
      Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'Label14
      '
      Me.Label14.BackColor = System.Drawing.Color.Transparent
      Me.Label14.ForeColor = System.Drawing.Color.Maroon
      Me.Label14.Location = New System.Drawing.Point(24, 248)
      Me.Label14.Name = "Label14"
      Me.Label14.Size = New System.Drawing.Size(256, 23)
      Me.Label14.TabIndex = 19
      Me.Label14.Text = "If you are not sure leave the port set to 80."
      '
      'Label13
      '
      Me.Label13.BackColor = System.Drawing.Color.White
      Me.Label13.Location = New System.Drawing.Point(24, 136)
      Me.Label13.Name = "Label13"
      Me.Label13.Size = New System.Drawing.Size(256, 112)
      Me.Label13.TabIndex = 18
      Me.Label13.Text = "The Web Server Port determines which TCP/IP port the webserver application will r" & _
      "un on. The default is port 80 which will allow you to access pages directly from" & _
      " a web browser. If you need to provide port forwarding at your router to make th" & _
      "e web pages available to other networks this port can be changed but will requir" & _
      "e the users to specify a port in their URL. "
      '
      'Label12
      '
      Me.Label12.BackColor = System.Drawing.Color.Transparent
      Me.Label12.Location = New System.Drawing.Point(40, 96)
      Me.Label12.Name = "Label12"
      Me.Label12.Size = New System.Drawing.Size(96, 23)
      Me.Label12.TabIndex = 17
      Me.Label12.Text = "Web Server Port:"
      Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'txtWebServerPort
      '
      Me.txtWebServerPort.Location = New System.Drawing.Point(152, 96)
      Me.txtWebServerPort.MaxLength = 5
      Me.txtWebServerPort.Name = "txtWebServerPort"
      Me.txtWebServerPort.Size = New System.Drawing.Size(40, 20)
      Me.txtWebServerPort.TabIndex = 16
      Me.txtWebServerPort.Text = "80"
      '
      'Label11
      '
      Me.Label11.BackColor = System.Drawing.Color.Transparent
      Me.Label11.Location = New System.Drawing.Point(0, 47)
      Me.Label11.Name = "Label11"
      Me.Label11.Size = New System.Drawing.Size(128, 23)
      Me.Label11.TabIndex = 15
      Me.Label11.Text = "Web Server Application:"
      Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'cWebServer
      '
      Me.cWebServer.Location = New System.Drawing.Point(136, 48)
      Me.cWebServer.Name = "cWebServer"
      Me.cWebServer.Size = New System.Drawing.Size(144, 21)
      Me.cWebServer.TabIndex = 14
      '
      'TabPage4
      '
      Me.TabPage4.BackgroundImage = CType(resources.GetObject("TabPage4.BackgroundImage"), System.Drawing.Image)
      Me.TabPage4.Controls.Add(Me.chkRunOnStart)
      Me.TabPage4.Controls.Add(Me.Label9)
      Me.TabPage4.Location = New System.Drawing.Point(4, 22)
      Me.TabPage4.Name = "TabPage4"
      Me.TabPage4.Size = New System.Drawing.Size(304, 294)
      Me.TabPage4.TabIndex = 3
      Me.TabPage4.Text = "Preferences"
      '
      'chkRunOnStart
      '
      Me.chkRunOnStart.BackColor = System.Drawing.Color.Transparent
      Me.chkRunOnStart.Location = New System.Drawing.Point(40, 48)
      Me.chkRunOnStart.Name = "chkRunOnStart"
      Me.chkRunOnStart.Size = New System.Drawing.Size(224, 24)
      Me.chkRunOnStart.TabIndex = 13
      Me.chkRunOnStart.Text = "Start Data Collection on Computer Start"
      '
      'Label9
      '
      Me.Label9.BackColor = System.Drawing.Color.Transparent
      Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label9.Location = New System.Drawing.Point(40, 8)
      Me.Label9.Name = "Label9"
      Me.Label9.Size = New System.Drawing.Size(200, 24)
      Me.Label9.TabIndex = 12
      Me.Label9.Text = "Preferences"
      Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'Button1
      '
      Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
      Me.Button1.Location = New System.Drawing.Point(152, 336)
      Me.Button1.Name = "Button1"
      Me.Button1.TabIndex = 1
      Me.Button1.Text = "Cancel"
      '
      'Button2
      '
      Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
      Me.Button2.Location = New System.Drawing.Point(232, 336)
      Me.Button2.Name = "Button2"
      Me.Button2.TabIndex = 2
      Me.Button2.Text = "OK"
      '
      'frmProperties
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
      Me.ClientSize = New System.Drawing.Size(312, 382)
      Me.Controls.Add(Me.Button2)
      Me.Controls.Add(Me.Button1)
      Me.Controls.Add(Me.TabControl1)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "frmProperties"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Properties"
      Me.TabControl1.ResumeLayout(False)
      Me.TabPage1.ResumeLayout(False)
      Me.TabPage2.ResumeLayout(False)
      Me.pnlRS232.ResumeLayout(False)
      Me.pnlTCP.ResumeLayout(False)
      Me.TabPage3.ResumeLayout(False)
      Me.TabPage4.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub
End Class
