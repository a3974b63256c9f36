<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmr_ascom = New System.Windows.Forms.Timer(Me.components)
        Me.LEDAscom = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.NsTheme1 = New NSTheme()
        Me.NsGroupBox3 = New NSGroupBox()
        Me.btnReset = New NSButton()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.NsGroupBox2 = New NSGroupBox()
        Me.rdoDC2 = New NSRadioButton()
        Me.rdoDC1 = New NSRadioButton()
        Me.btnExit = New NSButton()
        Me.btnConnect = New NSButton()
        Me.btnsve = New NSButton()
        Me.lblFW3 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblFW2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblFW1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NsGroupBox1 = New NSGroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnGoto = New NSButton()
        Me.btnSet = New NSButton()
        Me.txtFSpeed = New NSTextBox()
        Me.btnP4 = New NSButton()
        Me.btnP3 = New NSButton()
        Me.btnP2 = New NSButton()
        Me.btnP1 = New NSButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtP4 = New NSTextBox()
        Me.txtP3 = New NSTextBox()
        Me.txtP2 = New NSTextBox()
        Me.txtP1 = New NSTextBox()
        Me.txtNewPos = New NSTextBox()
        Me.txtCurrent = New NSTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.trkFreq = New NSTrackBar()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New NSTrackBar()
        Me.chkSwap = New NSCheckBox()
        Me.txtSteps = New NSTextBox()
        Me.rdoStep = New NSRadioButton()
        Me.rdoCont = New NSRadioButton()
        Me.Focus_Out = New NSButton()
        Me.Focus_In = New NSButton()
        Me.chk_Top = New NSCheckBox()
        Me.NsTheme1.SuspendLayout()
        Me.NsGroupBox3.SuspendLayout()
        Me.NsGroupBox2.SuspendLayout()
        Me.NsGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LEDAscom
        '
        Me.LEDAscom.BorderColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.LEDAscom.FillColor = System.Drawing.Color.Red
        Me.LEDAscom.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.LEDAscom.Location = New System.Drawing.Point(166, 4)
        Me.LEDAscom.Name = "LEDAscom"
        Me.LEDAscom.Size = New System.Drawing.Size(20, 20)
        '
        'NsTheme1
        '
        Me.NsTheme1.AccentOffset = 42
        Me.NsTheme1.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.NsTheme1.BorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.NsTheme1.Colors = New Bloom(-1) {}
        Me.NsTheme1.Controls.Add(Me.NsGroupBox3)
        Me.NsTheme1.Controls.Add(Me.NsGroupBox2)
        Me.NsTheme1.Controls.Add(Me.btnExit)
        Me.NsTheme1.Controls.Add(Me.btnConnect)
        Me.NsTheme1.Controls.Add(Me.btnsve)
        Me.NsTheme1.Controls.Add(Me.lblFW3)
        Me.NsTheme1.Controls.Add(Me.Label12)
        Me.NsTheme1.Controls.Add(Me.lblFW2)
        Me.NsTheme1.Controls.Add(Me.Label10)
        Me.NsTheme1.Controls.Add(Me.lblFW1)
        Me.NsTheme1.Controls.Add(Me.Label8)
        Me.NsTheme1.Controls.Add(Me.NsGroupBox1)
        Me.NsTheme1.Customization = ""
        Me.NsTheme1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NsTheme1.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.NsTheme1.Image = Nothing
        Me.NsTheme1.Location = New System.Drawing.Point(0, 0)
        Me.NsTheme1.Movable = True
        Me.NsTheme1.Name = "NsTheme1"
        Me.NsTheme1.NoRounding = False
        Me.NsTheme1.Sizable = True
        Me.NsTheme1.Size = New System.Drawing.Size(423, 550)
        Me.NsTheme1.SmartBounds = True
        Me.NsTheme1.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.NsTheme1.TabIndex = 0
        Me.NsTheme1.Text = "IxreVex 2019"
        Me.NsTheme1.TransparencyKey = System.Drawing.Color.Empty
        Me.NsTheme1.Transparent = False
        '
        'NsGroupBox3
        '
        Me.NsGroupBox3.Controls.Add(Me.btnReset)
        Me.NsGroupBox3.Controls.Add(Me.ShapeContainer1)
        Me.NsGroupBox3.DrawSeperator = False
        Me.NsGroupBox3.Location = New System.Drawing.Point(12, 457)
        Me.NsGroupBox3.Name = "NsGroupBox3"
        Me.NsGroupBox3.Size = New System.Drawing.Size(401, 31)
        Me.NsGroupBox3.SubTitle = ""
        Me.NsGroupBox3.TabIndex = 78
        Me.NsGroupBox3.Text = "NsGroupBox3"
        Me.NsGroupBox3.Title = "ASCOM Connect"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(277, 4)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(98, 23)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Ascom Reset"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LEDAscom})
        Me.ShapeContainer1.Size = New System.Drawing.Size(401, 31)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'NsGroupBox2
        '
        Me.NsGroupBox2.Controls.Add(Me.rdoDC2)
        Me.NsGroupBox2.Controls.Add(Me.rdoDC1)
        Me.NsGroupBox2.DrawSeperator = False
        Me.NsGroupBox2.Location = New System.Drawing.Point(10, 420)
        Me.NsGroupBox2.Name = "NsGroupBox2"
        Me.NsGroupBox2.Size = New System.Drawing.Size(401, 31)
        Me.NsGroupBox2.SubTitle = ""
        Me.NsGroupBox2.TabIndex = 77
        Me.NsGroupBox2.Text = "NsGroupBox2"
        Me.NsGroupBox2.Title = "Controller Select"
        '
        'rdoDC2
        '
        Me.rdoDC2.Checked = False
        Me.rdoDC2.Location = New System.Drawing.Point(256, 3)
        Me.rdoDC2.Name = "rdoDC2"
        Me.rdoDC2.Size = New System.Drawing.Size(75, 23)
        Me.rdoDC2.TabIndex = 1
        Me.rdoDC2.Text = "DC2"
        '
        'rdoDC1
        '
        Me.rdoDC1.Checked = False
        Me.rdoDC1.Location = New System.Drawing.Point(194, 3)
        Me.rdoDC1.Name = "rdoDC1"
        Me.rdoDC1.Size = New System.Drawing.Size(75, 23)
        Me.rdoDC1.TabIndex = 0
        Me.rdoDC1.Text = "DC1"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(347, 515)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(66, 23)
        Me.btnExit.TabIndex = 76
        Me.btnExit.Text = "Exit"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(275, 515)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(66, 23)
        Me.btnConnect.TabIndex = 75
        Me.btnConnect.Text = "Connect"
        '
        'btnsve
        '
        Me.btnsve.Location = New System.Drawing.Point(190, 515)
        Me.btnsve.Name = "btnsve"
        Me.btnsve.Size = New System.Drawing.Size(66, 23)
        Me.btnsve.TabIndex = 74
        Me.btnsve.Text = "Save"
        '
        'lblFW3
        '
        Me.lblFW3.AutoSize = True
        Me.lblFW3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFW3.ForeColor = System.Drawing.Color.White
        Me.lblFW3.Location = New System.Drawing.Point(151, 520)
        Me.lblFW3.Name = "lblFW3"
        Me.lblFW3.Size = New System.Drawing.Size(17, 16)
        Me.lblFW3.TabIndex = 73
        Me.lblFW3.Text = "X"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(142, 520)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 16)
        Me.Label12.TabIndex = 72
        Me.Label12.Text = "."
        '
        'lblFW2
        '
        Me.lblFW2.AutoSize = True
        Me.lblFW2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFW2.ForeColor = System.Drawing.Color.White
        Me.lblFW2.Location = New System.Drawing.Point(129, 520)
        Me.lblFW2.Name = "lblFW2"
        Me.lblFW2.Size = New System.Drawing.Size(17, 16)
        Me.lblFW2.TabIndex = 71
        Me.lblFW2.Text = "X"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(121, 520)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 16)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "."
        '
        'lblFW1
        '
        Me.lblFW1.AutoSize = True
        Me.lblFW1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFW1.ForeColor = System.Drawing.Color.White
        Me.lblFW1.Location = New System.Drawing.Point(110, 520)
        Me.lblFW1.Name = "lblFW1"
        Me.lblFW1.Size = New System.Drawing.Size(17, 16)
        Me.lblFW1.TabIndex = 69
        Me.lblFW1.Text = "X"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(12, 520)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "Firmware Rev"
        '
        'NsGroupBox1
        '
        Me.NsGroupBox1.Controls.Add(Me.chk_Top)
        Me.NsGroupBox1.Controls.Add(Me.Label28)
        Me.NsGroupBox1.Controls.Add(Me.Label27)
        Me.NsGroupBox1.Controls.Add(Me.Label26)
        Me.NsGroupBox1.Controls.Add(Me.Label25)
        Me.NsGroupBox1.Controls.Add(Me.Label24)
        Me.NsGroupBox1.Controls.Add(Me.Label23)
        Me.NsGroupBox1.Controls.Add(Me.Label22)
        Me.NsGroupBox1.Controls.Add(Me.Label19)
        Me.NsGroupBox1.Controls.Add(Me.Label18)
        Me.NsGroupBox1.Controls.Add(Me.Label17)
        Me.NsGroupBox1.Controls.Add(Me.Label16)
        Me.NsGroupBox1.Controls.Add(Me.Label15)
        Me.NsGroupBox1.Controls.Add(Me.Label14)
        Me.NsGroupBox1.Controls.Add(Me.Label13)
        Me.NsGroupBox1.Controls.Add(Me.Label11)
        Me.NsGroupBox1.Controls.Add(Me.Label9)
        Me.NsGroupBox1.Controls.Add(Me.Label20)
        Me.NsGroupBox1.Controls.Add(Me.btnGoto)
        Me.NsGroupBox1.Controls.Add(Me.btnSet)
        Me.NsGroupBox1.Controls.Add(Me.txtFSpeed)
        Me.NsGroupBox1.Controls.Add(Me.btnP4)
        Me.NsGroupBox1.Controls.Add(Me.btnP3)
        Me.NsGroupBox1.Controls.Add(Me.btnP2)
        Me.NsGroupBox1.Controls.Add(Me.btnP1)
        Me.NsGroupBox1.Controls.Add(Me.Label7)
        Me.NsGroupBox1.Controls.Add(Me.txtP4)
        Me.NsGroupBox1.Controls.Add(Me.txtP3)
        Me.NsGroupBox1.Controls.Add(Me.txtP2)
        Me.NsGroupBox1.Controls.Add(Me.txtP1)
        Me.NsGroupBox1.Controls.Add(Me.txtNewPos)
        Me.NsGroupBox1.Controls.Add(Me.txtCurrent)
        Me.NsGroupBox1.Controls.Add(Me.Label5)
        Me.NsGroupBox1.Controls.Add(Me.Label6)
        Me.NsGroupBox1.Controls.Add(Me.Label4)
        Me.NsGroupBox1.Controls.Add(Me.Label3)
        Me.NsGroupBox1.Controls.Add(Me.Label2)
        Me.NsGroupBox1.Controls.Add(Me.Label1)
        Me.NsGroupBox1.Controls.Add(Me.trkFreq)
        Me.NsGroupBox1.Controls.Add(Me.Label21)
        Me.NsGroupBox1.Controls.Add(Me.TrackBar1)
        Me.NsGroupBox1.Controls.Add(Me.chkSwap)
        Me.NsGroupBox1.Controls.Add(Me.txtSteps)
        Me.NsGroupBox1.Controls.Add(Me.rdoStep)
        Me.NsGroupBox1.Controls.Add(Me.rdoCont)
        Me.NsGroupBox1.Controls.Add(Me.Focus_Out)
        Me.NsGroupBox1.Controls.Add(Me.Focus_In)
        Me.NsGroupBox1.DrawSeperator = False
        Me.NsGroupBox1.Location = New System.Drawing.Point(12, 36)
        Me.NsGroupBox1.Name = "NsGroupBox1"
        Me.NsGroupBox1.Size = New System.Drawing.Size(399, 378)
        Me.NsGroupBox1.SubTitle = ""
        Me.NsGroupBox1.TabIndex = 0
        Me.NsGroupBox1.Text = "NsGroupBox1"
        Me.NsGroupBox1.Title = "Focus Control"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Gray
        Me.Label28.Location = New System.Drawing.Point(326, 213)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(49, 13)
        Me.Label28.TabIndex = 101
        Me.Label28.Text = "Highest"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(231, 213)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(11, 17)
        Me.Label27.TabIndex = 100
        Me.Label27.Text = "'"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(162, 213)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(11, 17)
        Me.Label26.TabIndex = 99
        Me.Label26.Text = "'"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(92, 213)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(11, 17)
        Me.Label25.TabIndex = 98
        Me.Label25.Text = "'"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(305, 213)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(11, 17)
        Me.Label24.TabIndex = 97
        Me.Label24.Text = "'"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(20, 213)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(11, 17)
        Me.Label23.TabIndex = 96
        Me.Label23.Text = "'"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(303, 142)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(11, 17)
        Me.Label22.TabIndex = 95
        Me.Label22.Text = "'"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(274, 142)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(11, 17)
        Me.Label19.TabIndex = 94
        Me.Label19.Text = "'"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(246, 142)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(11, 17)
        Me.Label18.TabIndex = 93
        Me.Label18.Text = "'"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(217, 142)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(11, 17)
        Me.Label17.TabIndex = 92
        Me.Label17.Text = "'"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(189, 142)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 17)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "'"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(160, 142)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(11, 17)
        Me.Label15.TabIndex = 90
        Me.Label15.Text = "'"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(132, 142)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 17)
        Me.Label14.TabIndex = 89
        Me.Label14.Text = "'"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(103, 142)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 17)
        Me.Label13.TabIndex = 88
        Me.Label13.Text = "'"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(75, 142)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 17)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "'"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(46, 142)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 17)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "'"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(18, 142)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(11, 17)
        Me.Label20.TabIndex = 85
        Me.Label20.Text = "'"
        '
        'btnGoto
        '
        Me.btnGoto.Location = New System.Drawing.Point(152, 307)
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.Size = New System.Drawing.Size(54, 28)
        Me.btnGoto.TabIndex = 84
        Me.btnGoto.Text = "Slew"
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(152, 262)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(54, 28)
        Me.btnSet.TabIndex = 83
        Me.btnSet.Text = "Set"
        '
        'txtFSpeed
        '
        Me.txtFSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFSpeed.Location = New System.Drawing.Point(320, 127)
        Me.txtFSpeed.MaxLength = 32767
        Me.txtFSpeed.Multiline = False
        Me.txtFSpeed.Name = "txtFSpeed"
        Me.txtFSpeed.ReadOnly = False
        Me.txtFSpeed.Size = New System.Drawing.Size(58, 21)
        Me.txtFSpeed.TabIndex = 82
        Me.txtFSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFSpeed.UseSystemPasswordChar = False
        '
        'btnP4
        '
        Me.btnP4.Location = New System.Drawing.Point(335, 348)
        Me.btnP4.Name = "btnP4"
        Me.btnP4.Size = New System.Drawing.Size(23, 19)
        Me.btnP4.TabIndex = 81
        Me.btnP4.Text = "4"
        '
        'btnP3
        '
        Me.btnP3.Location = New System.Drawing.Point(255, 348)
        Me.btnP3.Name = "btnP3"
        Me.btnP3.Size = New System.Drawing.Size(23, 19)
        Me.btnP3.TabIndex = 80
        Me.btnP3.Text = "3"
        '
        'btnP2
        '
        Me.btnP2.Location = New System.Drawing.Point(335, 292)
        Me.btnP2.Name = "btnP2"
        Me.btnP2.Size = New System.Drawing.Size(23, 19)
        Me.btnP2.TabIndex = 79
        Me.btnP2.Text = "2"
        '
        'btnP1
        '
        Me.btnP1.Location = New System.Drawing.Point(255, 292)
        Me.btnP1.Name = "btnP1"
        Me.btnP1.Size = New System.Drawing.Size(23, 19)
        Me.btnP1.TabIndex = 78
        Me.btnP1.Text = "1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label7.Location = New System.Drawing.Point(231, 237)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Presets"
        '
        'txtP4
        '
        Me.txtP4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtP4.Location = New System.Drawing.Point(314, 315)
        Me.txtP4.MaxLength = 32767
        Me.txtP4.Multiline = False
        Me.txtP4.Name = "txtP4"
        Me.txtP4.ReadOnly = False
        Me.txtP4.Size = New System.Drawing.Size(66, 32)
        Me.txtP4.TabIndex = 76
        Me.txtP4.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtP4.UseSystemPasswordChar = False
        '
        'txtP3
        '
        Me.txtP3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtP3.Location = New System.Drawing.Point(234, 315)
        Me.txtP3.MaxLength = 32767
        Me.txtP3.Multiline = False
        Me.txtP3.Name = "txtP3"
        Me.txtP3.ReadOnly = False
        Me.txtP3.Size = New System.Drawing.Size(66, 32)
        Me.txtP3.TabIndex = 75
        Me.txtP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtP3.UseSystemPasswordChar = False
        '
        'txtP2
        '
        Me.txtP2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtP2.Location = New System.Drawing.Point(314, 258)
        Me.txtP2.MaxLength = 32767
        Me.txtP2.Multiline = False
        Me.txtP2.Name = "txtP2"
        Me.txtP2.ReadOnly = False
        Me.txtP2.Size = New System.Drawing.Size(66, 32)
        Me.txtP2.TabIndex = 74
        Me.txtP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtP2.UseSystemPasswordChar = False
        '
        'txtP1
        '
        Me.txtP1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtP1.Location = New System.Drawing.Point(234, 258)
        Me.txtP1.MaxLength = 32767
        Me.txtP1.Multiline = False
        Me.txtP1.Name = "txtP1"
        Me.txtP1.ReadOnly = False
        Me.txtP1.Size = New System.Drawing.Size(66, 32)
        Me.txtP1.TabIndex = 73
        Me.txtP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtP1.UseSystemPasswordChar = False
        '
        'txtNewPos
        '
        Me.txtNewPos.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewPos.Location = New System.Drawing.Point(80, 303)
        Me.txtNewPos.MaxLength = 32767
        Me.txtNewPos.Multiline = False
        Me.txtNewPos.Name = "txtNewPos"
        Me.txtNewPos.ReadOnly = False
        Me.txtNewPos.Size = New System.Drawing.Size(66, 32)
        Me.txtNewPos.TabIndex = 72
        Me.txtNewPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNewPos.UseSystemPasswordChar = False
        '
        'txtCurrent
        '
        Me.txtCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCurrent.Location = New System.Drawing.Point(80, 262)
        Me.txtCurrent.MaxLength = 32767
        Me.txtCurrent.Multiline = False
        Me.txtCurrent.Name = "txtCurrent"
        Me.txtCurrent.ReadOnly = False
        Me.txtCurrent.Size = New System.Drawing.Size(66, 32)
        Me.txtCurrent.TabIndex = 71
        Me.txtCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCurrent.UseSystemPasswordChar = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(17, 319)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 16)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "Position"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(17, 303)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 16)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = "New"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(17, 278)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 16)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "Position"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(17, 262)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 16)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "Current"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(17, 237)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Absolute Positioning"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Location = New System.Drawing.Point(15, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "Motor Frequency"
        '
        'trkFreq
        '
        Me.trkFreq.Location = New System.Drawing.Point(18, 185)
        Me.trkFreq.Maximum = 5
        Me.trkFreq.Minimum = 1
        Me.trkFreq.Name = "trkFreq"
        Me.trkFreq.Size = New System.Drawing.Size(296, 23)
        Me.trkFreq.TabIndex = 64
        Me.trkFreq.Text = "NsTrackBar1"
        Me.trkFreq.Value = 1
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label21.Location = New System.Drawing.Point(15, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(79, 13)
        Me.Label21.TabIndex = 63
        Me.Label21.Text = "Focus Speed"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(18, 121)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Minimum = 0
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(296, 23)
        Me.TrackBar1.TabIndex = 6
        Me.TrackBar1.Text = "NsTrackBar1"
        Me.TrackBar1.Value = 0
        '
        'chkSwap
        '
        Me.chkSwap.Checked = False
        Me.chkSwap.Location = New System.Drawing.Point(15, 64)
        Me.chkSwap.Name = "chkSwap"
        Me.chkSwap.Size = New System.Drawing.Size(141, 24)
        Me.chkSwap.TabIndex = 5
        Me.chkSwap.Text = "Swap Directions"
        '
        'txtSteps
        '
        Me.txtSteps.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSteps.Location = New System.Drawing.Point(317, 43)
        Me.txtSteps.MaxLength = 32767
        Me.txtSteps.Multiline = False
        Me.txtSteps.Name = "txtSteps"
        Me.txtSteps.ReadOnly = False
        Me.txtSteps.Size = New System.Drawing.Size(75, 23)
        Me.txtSteps.TabIndex = 4
        Me.txtSteps.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSteps.UseSystemPasswordChar = False
        '
        'rdoStep
        '
        Me.rdoStep.Checked = False
        Me.rdoStep.Location = New System.Drawing.Point(246, 43)
        Me.rdoStep.Name = "rdoStep"
        Me.rdoStep.Size = New System.Drawing.Size(102, 23)
        Me.rdoStep.TabIndex = 3
        Me.rdoStep.Text = "Steps"
        '
        'rdoCont
        '
        Me.rdoCont.Checked = False
        Me.rdoCont.Location = New System.Drawing.Point(246, 14)
        Me.rdoCont.Name = "rdoCont"
        Me.rdoCont.Size = New System.Drawing.Size(102, 23)
        Me.rdoCont.TabIndex = 2
        Me.rdoCont.Text = "Continuous"
        '
        'Focus_Out
        '
        Me.Focus_Out.Location = New System.Drawing.Point(135, 34)
        Me.Focus_Out.Name = "Focus_Out"
        Me.Focus_Out.Size = New System.Drawing.Size(104, 24)
        Me.Focus_Out.TabIndex = 1
        Me.Focus_Out.Text = "Focus Out"
        '
        'Focus_In
        '
        Me.Focus_In.Location = New System.Drawing.Point(15, 34)
        Me.Focus_In.Name = "Focus_In"
        Me.Focus_In.Size = New System.Drawing.Size(117, 24)
        Me.Focus_In.TabIndex = 0
        Me.Focus_In.Text = "Focus In"
        '
        'chk_Top
        '
        Me.chk_Top.Checked = False
        Me.chk_Top.Location = New System.Drawing.Point(246, 81)
        Me.chk_Top.Name = "chk_Top"
        Me.chk_Top.Size = New System.Drawing.Size(141, 24)
        Me.chk_Top.TabIndex = 102
        Me.chk_Top.Text = "Always On Top"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(423, 550)
        Me.Controls.Add(Me.NsTheme1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.Text = "IxreVex 2019"
        Me.NsTheme1.ResumeLayout(False)
        Me.NsTheme1.PerformLayout()
        Me.NsGroupBox3.ResumeLayout(False)
        Me.NsGroupBox2.ResumeLayout(False)
        Me.NsGroupBox1.ResumeLayout(False)
        Me.NsGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NsTheme1 As NSTheme
    Friend WithEvents btnExit As NSButton
    Friend WithEvents btnConnect As NSButton
    Friend WithEvents btnsve As NSButton
    Friend WithEvents lblFW3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblFW2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblFW1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NsGroupBox1 As NSGroupBox
    Friend WithEvents btnGoto As NSButton
    Friend WithEvents btnSet As NSButton
    Friend WithEvents txtFSpeed As NSTextBox
    Friend WithEvents btnP4 As NSButton
    Friend WithEvents btnP3 As NSButton
    Friend WithEvents btnP2 As NSButton
    Friend WithEvents btnP1 As NSButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtP4 As NSTextBox
    Friend WithEvents txtP3 As NSTextBox
    Friend WithEvents txtP2 As NSTextBox
    Friend WithEvents txtP1 As NSTextBox
    Friend WithEvents txtNewPos As NSTextBox
    Friend WithEvents txtCurrent As NSTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents trkFreq As NSTrackBar
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As NSTrackBar
    Friend WithEvents chkSwap As NSCheckBox
    Friend WithEvents txtSteps As NSTextBox
    Friend WithEvents rdoStep As NSRadioButton
    Friend WithEvents rdoCont As NSRadioButton
    Friend WithEvents Focus_Out As NSButton
    Friend WithEvents Focus_In As NSButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents NsGroupBox2 As NSGroupBox
    Friend WithEvents rdoDC2 As NSRadioButton
    Friend WithEvents rdoDC1 As NSRadioButton
    Friend WithEvents NsGroupBox3 As NSGroupBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LEDAscom As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents btnReset As NSButton
    Friend WithEvents tmr_ascom As System.Windows.Forms.Timer
    Friend WithEvents chk_Top As NSCheckBox

End Class
