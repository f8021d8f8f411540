<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomSwitch
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents txtExtStart As System.Windows.Forms.TextBox
    Friend WithEvents txtExtLength As System.Windows.Forms.TextBox
    Friend WithEvents txtDateLength As System.Windows.Forms.TextBox
    Friend WithEvents txtDateStart As System.Windows.Forms.TextBox
    Friend WithEvents txtCOLength As System.Windows.Forms.TextBox
    Friend WithEvents txtCOStart As System.Windows.Forms.TextBox
    Friend WithEvents txtCodeLength As System.Windows.Forms.TextBox
    Friend WithEvents txtCodeStart As System.Windows.Forms.TextBox
    Friend WithEvents txtDurLength As System.Windows.Forms.TextBox
    Friend WithEvents txtDurStart As System.Windows.Forms.TextBox
    Friend WithEvents txtDialLength As System.Windows.Forms.TextBox
    Friend WithEvents txtDialStart As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustomSwitch))
        Me.txtManufacturer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtExtStart = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtExtLength = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDateLength = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDateStart = New System.Windows.Forms.TextBox
        Me.txtCOLength = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtCOStart = New System.Windows.Forms.TextBox
        Me.txtCodeLength = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCodeStart = New System.Windows.Forms.TextBox
        Me.txtDurLength = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtDurStart = New System.Windows.Forms.TextBox
        Me.txtDialLength = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDialStart = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtManufacturer
        '
        Me.txtManufacturer.Location = New System.Drawing.Point(144, 16)
        Me.txtManufacturer.MaxLength = 25
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.Size = New System.Drawing.Size(144, 20)
        Me.txtManufacturer.TabIndex = 0
        Me.txtManufacturer.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Manufacturer:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Model:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtModel
        '
        Me.txtModel.Location = New System.Drawing.Point(144, 48)
        Me.txtModel.MaxLength = 25
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(144, 20)
        Me.txtModel.TabIndex = 2
        Me.txtModel.Text = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(32, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Extension:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExtStart
        '
        Me.txtExtStart.Location = New System.Drawing.Point(104, 120)
        Me.txtExtStart.MaxLength = 3
        Me.txtExtStart.Name = "txtExtStart"
        Me.txtExtStart.Size = New System.Drawing.Size(40, 20)
        Me.txtExtStart.TabIndex = 4
        Me.txtExtStart.Text = "0"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(88, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Start"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtExtLength
        '
        Me.txtExtLength.Location = New System.Drawing.Point(160, 120)
        Me.txtExtLength.MaxLength = 3
        Me.txtExtLength.Name = "txtExtLength"
        Me.txtExtLength.Size = New System.Drawing.Size(40, 20)
        Me.txtExtLength.TabIndex = 7
        Me.txtExtLength.Text = "0"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(152, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 24)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Length"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDateLength
        '
        Me.txtDateLength.Location = New System.Drawing.Point(160, 152)
        Me.txtDateLength.MaxLength = 3
        Me.txtDateLength.Name = "txtDateLength"
        Me.txtDateLength.Size = New System.Drawing.Size(40, 20)
        Me.txtDateLength.TabIndex = 11
        Me.txtDateLength.Text = "0"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(32, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Date:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDateStart
        '
        Me.txtDateStart.Location = New System.Drawing.Point(104, 152)
        Me.txtDateStart.MaxLength = 3
        Me.txtDateStart.Name = "txtDateStart"
        Me.txtDateStart.Size = New System.Drawing.Size(40, 20)
        Me.txtDateStart.TabIndex = 9
        Me.txtDateStart.Text = "0"
        '
        'txtCOLength
        '
        Me.txtCOLength.Location = New System.Drawing.Point(160, 184)
        Me.txtCOLength.MaxLength = 3
        Me.txtCOLength.Name = "txtCOLength"
        Me.txtCOLength.Size = New System.Drawing.Size(40, 20)
        Me.txtCOLength.TabIndex = 14
        Me.txtCOLength.Text = "0"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(32, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 24)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "CO:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCOStart
        '
        Me.txtCOStart.Location = New System.Drawing.Point(104, 184)
        Me.txtCOStart.MaxLength = 3
        Me.txtCOStart.Name = "txtCOStart"
        Me.txtCOStart.Size = New System.Drawing.Size(40, 20)
        Me.txtCOStart.TabIndex = 12
        Me.txtCOStart.Text = "0"
        '
        'txtCodeLength
        '
        Me.txtCodeLength.Location = New System.Drawing.Point(160, 280)
        Me.txtCodeLength.MaxLength = 3
        Me.txtCodeLength.Name = "txtCodeLength"
        Me.txtCodeLength.Size = New System.Drawing.Size(40, 20)
        Me.txtCodeLength.TabIndex = 23
        Me.txtCodeLength.Text = "0"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(8, 280)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 24)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Account Code:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodeStart
        '
        Me.txtCodeStart.Location = New System.Drawing.Point(104, 280)
        Me.txtCodeStart.MaxLength = 3
        Me.txtCodeStart.Name = "txtCodeStart"
        Me.txtCodeStart.Size = New System.Drawing.Size(40, 20)
        Me.txtCodeStart.TabIndex = 21
        Me.txtCodeStart.Text = "0"
        '
        'txtDurLength
        '
        Me.txtDurLength.Location = New System.Drawing.Point(160, 248)
        Me.txtDurLength.MaxLength = 3
        Me.txtDurLength.Name = "txtDurLength"
        Me.txtDurLength.Size = New System.Drawing.Size(40, 20)
        Me.txtDurLength.TabIndex = 20
        Me.txtDurLength.Text = "0"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(32, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 24)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Duration:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDurStart
        '
        Me.txtDurStart.Location = New System.Drawing.Point(104, 248)
        Me.txtDurStart.MaxLength = 3
        Me.txtDurStart.Name = "txtDurStart"
        Me.txtDurStart.Size = New System.Drawing.Size(40, 20)
        Me.txtDurStart.TabIndex = 18
        Me.txtDurStart.Text = "0"
        '
        'txtDialLength
        '
        Me.txtDialLength.Location = New System.Drawing.Point(160, 216)
        Me.txtDialLength.MaxLength = 3
        Me.txtDialLength.Name = "txtDialLength"
        Me.txtDialLength.Size = New System.Drawing.Size(40, 20)
        Me.txtDialLength.TabIndex = 17
        Me.txtDialLength.Text = "0"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(32, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 24)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Dial:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDialStart
        '
        Me.txtDialStart.Location = New System.Drawing.Point(104, 216)
        Me.txtDialStart.MaxLength = 3
        Me.txtDialStart.Name = "txtDialStart"
        Me.txtDialStart.Size = New System.Drawing.Size(40, 20)
        Me.txtDialStart.TabIndex = 15
        Me.txtDialStart.Text = "0"
        '
        'Button1
        '
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(240, 328)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "Save"
        '
        'Button2
        '
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(160, 328)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "Cancel"
        '
        'frmCustomSwitch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(344, 382)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtCodeLength)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtCodeStart)
        Me.Controls.Add(Me.txtDurLength)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtDurStart)
        Me.Controls.Add(Me.txtDialLength)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtDialStart)
        Me.Controls.Add(Me.txtCOLength)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtCOStart)
        Me.Controls.Add(Me.txtDateLength)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtDateStart)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtExtLength)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtExtStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtManufacturer)
        Me.Name = "frmCustomSwitch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Switch Definition"
        Me.ResumeLayout(False)

    End Sub

End Class
