Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Bands As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Antenna As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents Attenuator As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents Tunning As System.Windows.Forms.HScrollBar
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents tunNum As System.Windows.Forms.Label
    Friend WithEvents Amplifier As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents ImageBands As System.Windows.Forms.ImageList
    Friend WithEvents ImageAtten As System.Windows.Forms.ImageList
    Friend WithEvents ImagePreAmpl As System.Windows.Forms.ImageList
    Friend WithEvents ctrPreAmpl As System.Windows.Forms.PictureBox
    Friend WithEvents ctrAnt1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageAnt As System.Windows.Forms.ImageList
    Friend WithEvents ctrAnt2 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageMemBand As System.Windows.Forms.ImageList
    Friend WithEvents ctrMem As System.Windows.Forms.PictureBox
    Friend WithEvents ImageStep As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ImageKnob As System.Windows.Forms.ImageList
    Friend WithEvents ctrKnob As System.Windows.Forms.PictureBox
    Friend WithEvents btnAbout As System.Windows.Forms.PictureBox
    Friend WithEvents ImageBtns As System.Windows.Forms.ImageList
    Friend WithEvents btnMinimize As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Bands = New System.Windows.Forms.GroupBox()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Antenna = New System.Windows.Forms.GroupBox()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.Attenuator = New System.Windows.Forms.GroupBox()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.Tunning = New System.Windows.Forms.HScrollBar()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.tunNum = New System.Windows.Forms.Label()
        Me.Amplifier = New System.Windows.Forms.GroupBox()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.btnMinimize = New System.Windows.Forms.PictureBox()
        Me.ImageBands = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageAtten = New System.Windows.Forms.ImageList(Me.components)
        Me.ImagePreAmpl = New System.Windows.Forms.ImageList(Me.components)
        Me.ctrPreAmpl = New System.Windows.Forms.PictureBox()
        Me.ctrAnt1 = New System.Windows.Forms.PictureBox()
        Me.ImageAnt = New System.Windows.Forms.ImageList(Me.components)
        Me.ctrAnt2 = New System.Windows.Forms.PictureBox()
        Me.ImageMemBand = New System.Windows.Forms.ImageList(Me.components)
        Me.ctrMem = New System.Windows.Forms.PictureBox()
        Me.ImageStep = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ImageKnob = New System.Windows.Forms.ImageList(Me.components)
        Me.ctrKnob = New System.Windows.Forms.PictureBox()
        Me.btnAbout = New System.Windows.Forms.PictureBox()
        Me.ImageBtns = New System.Windows.Forms.ImageList(Me.components)
        Me.Bands.SuspendLayout()
        Me.Antenna.SuspendLayout()
        Me.Attenuator.SuspendLayout()
        Me.Amplifier.SuspendLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMinimize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrPreAmpl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrAnt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrAnt2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrMem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrKnob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(490, 162)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 24)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "GO"
        Me.Button1.Visible = False
        '
        'Bands
        '
        Me.Bands.Controls.Add(Me.RadioButton8)
        Me.Bands.Controls.Add(Me.RadioButton5)
        Me.Bands.Controls.Add(Me.RadioButton4)
        Me.Bands.Controls.Add(Me.RadioButton3)
        Me.Bands.Controls.Add(Me.RadioButton2)
        Me.Bands.Controls.Add(Me.RadioButton1)
        Me.Bands.Location = New System.Drawing.Point(534, 14)
        Me.Bands.Name = "Bands"
        Me.Bands.Size = New System.Drawing.Size(141, 172)
        Me.Bands.TabIndex = 33
        Me.Bands.TabStop = False
        Me.Bands.Text = "Bands"
        Me.Bands.Visible = False
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(8, 136)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton8.TabIndex = 5
        Me.RadioButton8.Text = "Standby"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(8, 113)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(115, 17)
        Me.RadioButton5.TabIndex = 4
        Me.RadioButton5.Text = "Band E 21-30 MHz"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(8, 90)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(110, 17)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.Text = "Band D 7-21 MHz"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(8, 67)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(109, 17)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = "Band C 7-14 MHz"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(8, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(103, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Band B 4-7 MHz"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 21)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(112, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Band A 1.7-4 MHz"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Antenna
        '
        Me.Antenna.Controls.Add(Me.RadioButton7)
        Me.Antenna.Controls.Add(Me.RadioButton6)
        Me.Antenna.Location = New System.Drawing.Point(176, 12)
        Me.Antenna.Name = "Antenna"
        Me.Antenna.Size = New System.Drawing.Size(99, 70)
        Me.Antenna.TabIndex = 34
        Me.Antenna.TabStop = False
        Me.Antenna.Text = "Antenna"
        Me.Antenna.Visible = False
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(12, 43)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(74, 17)
        Me.RadioButton7.TabIndex = 1
        Me.RadioButton7.Text = "Antenna 2"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(12, 21)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(74, 17)
        Me.RadioButton6.TabIndex = 0
        Me.RadioButton6.Text = "Antenna 1"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'Attenuator
        '
        Me.Attenuator.Controls.Add(Me.RadioButton12)
        Me.Attenuator.Controls.Add(Me.RadioButton11)
        Me.Attenuator.Controls.Add(Me.RadioButton10)
        Me.Attenuator.Controls.Add(Me.RadioButton9)
        Me.Attenuator.Location = New System.Drawing.Point(429, 12)
        Me.Attenuator.Name = "Attenuator"
        Me.Attenuator.Size = New System.Drawing.Size(81, 125)
        Me.Attenuator.TabIndex = 36
        Me.Attenuator.TabStop = False
        Me.Attenuator.Text = "Attenuator"
        Me.Attenuator.Visible = False
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Checked = True
        Me.RadioButton12.Location = New System.Drawing.Point(15, 90)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton12.TabIndex = 3
        Me.RadioButton12.TabStop = True
        Me.RadioButton12.Text = "18 dB"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(15, 67)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton11.TabIndex = 2
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Text = "12 dB"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(15, 44)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(47, 17)
        Me.RadioButton10.TabIndex = 1
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "6 dB"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(15, 21)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(47, 17)
        Me.RadioButton9.TabIndex = 0
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "0 dB"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'Tunning
        '
        Me.Tunning.Location = New System.Drawing.Point(100, 221)
        Me.Tunning.Maximum = 264
        Me.Tunning.Name = "Tunning"
        Me.Tunning.Size = New System.Drawing.Size(635, 19)
        Me.Tunning.TabIndex = 37
        Me.Tunning.Visible = False
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(172, 176)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(73, 19)
        Me.lbl1.TabIndex = 38
        Me.lbl1.Text = "Tunning"
        Me.lbl1.Visible = False
        '
        'tunNum
        '
        Me.tunNum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tunNum.Location = New System.Drawing.Point(251, 178)
        Me.tunNum.Name = "tunNum"
        Me.tunNum.Size = New System.Drawing.Size(45, 19)
        Me.tunNum.TabIndex = 39
        Me.tunNum.Text = "0"
        Me.tunNum.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.tunNum.Visible = False
        '
        'Amplifier
        '
        Me.Amplifier.Controls.Add(Me.RadioButton13)
        Me.Amplifier.Controls.Add(Me.RadioButton14)
        Me.Amplifier.Location = New System.Drawing.Point(307, 12)
        Me.Amplifier.Name = "Amplifier"
        Me.Amplifier.Size = New System.Drawing.Size(99, 70)
        Me.Amplifier.TabIndex = 35
        Me.Amplifier.TabStop = False
        Me.Amplifier.Text = "Amplifier"
        Me.Amplifier.Visible = False
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Checked = True
        Me.RadioButton13.Location = New System.Drawing.Point(16, 21)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(39, 17)
        Me.RadioButton13.TabIndex = 1
        Me.RadioButton13.TabStop = True
        Me.RadioButton13.Text = "Off"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(16, 43)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(39, 17)
        Me.RadioButton14.TabIndex = 0
        Me.RadioButton14.Text = "On"
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(738, -2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(35, 28)
        Me.btnClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnClose.TabIndex = 40
        Me.btnClose.TabStop = False
        '
        'btnMinimize
        '
        Me.btnMinimize.BackColor = System.Drawing.Color.Transparent
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.Location = New System.Drawing.Point(706, -2)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(35, 28)
        Me.btnMinimize.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMinimize.TabIndex = 41
        Me.btnMinimize.TabStop = False
        '
        'ImageBands
        '
        Me.ImageBands.ImageStream = CType(resources.GetObject("ImageBands.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageBands.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageBands.Images.SetKeyName(0, "LED-Bands-OFF(6).png")
        Me.ImageBands.Images.SetKeyName(1, "LED-Bands-ON(5).png")
        '
        'ImageAtten
        '
        Me.ImageAtten.ImageStream = CType(resources.GetObject("ImageAtten.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageAtten.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageAtten.Images.SetKeyName(0, "LEDcon-marco-ATT-OFF(1).png")
        Me.ImageAtten.Images.SetKeyName(1, "LEDcon-marco-ATT-ON(2).png")
        '
        'ImagePreAmpl
        '
        Me.ImagePreAmpl.ImageStream = CType(resources.GetObject("ImagePreAmpl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagePreAmpl.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagePreAmpl.Images.SetKeyName(0, "Preamp-boton-OFF(1).png")
        Me.ImagePreAmpl.Images.SetKeyName(1, "Preamp-boton-ON.png")
        '
        'ctrPreAmpl
        '
        Me.ctrPreAmpl.Location = New System.Drawing.Point(318, 361)
        Me.ctrPreAmpl.Name = "ctrPreAmpl"
        Me.ctrPreAmpl.Size = New System.Drawing.Size(70, 60)
        Me.ctrPreAmpl.TabIndex = 42
        Me.ctrPreAmpl.TabStop = False
        '
        'ctrAnt1
        '
        Me.ctrAnt1.Location = New System.Drawing.Point(440, 351)
        Me.ctrAnt1.Name = "ctrAnt1"
        Me.ctrAnt1.Size = New System.Drawing.Size(94, 33)
        Me.ctrAnt1.TabIndex = 43
        Me.ctrAnt1.TabStop = False
        '
        'ImageAnt
        '
        Me.ImageAnt.ImageStream = CType(resources.GetObject("ImageAnt.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageAnt.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageAnt.Images.SetKeyName(0, "Ant-boton-OFF(1).png")
        Me.ImageAnt.Images.SetKeyName(1, "Ant-boton-ON(1).png")
        '
        'ctrAnt2
        '
        Me.ctrAnt2.Location = New System.Drawing.Point(440, 390)
        Me.ctrAnt2.Name = "ctrAnt2"
        Me.ctrAnt2.Size = New System.Drawing.Size(94, 33)
        Me.ctrAnt2.TabIndex = 44
        Me.ctrAnt2.TabStop = False
        '
        'ImageMemBand
        '
        Me.ImageMemBand.ImageStream = CType(resources.GetObject("ImageMemBand.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageMemBand.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageMemBand.Images.SetKeyName(0, "LED-MEM-OFF.png")
        Me.ImageMemBand.Images.SetKeyName(1, "LED-MEM-ON.png")
        '
        'ctrMem
        '
        Me.ctrMem.BackgroundImage = CType(resources.GetObject("ctrMem.BackgroundImage"), System.Drawing.Image)
        Me.ctrMem.Location = New System.Drawing.Point(30, 193)
        Me.ctrMem.Name = "ctrMem"
        Me.ctrMem.Size = New System.Drawing.Size(22, 16)
        Me.ctrMem.TabIndex = 45
        Me.ctrMem.TabStop = False
        '
        'ImageStep
        '
        Me.ImageStep.ImageStream = CType(resources.GetObject("ImageStep.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageStep.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageStep.Images.SetKeyName(0, "LED-step-OFF(2).png")
        Me.ImageStep.Images.SetKeyName(1, "LED-step-ON(2).png")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Location = New System.Drawing.Point(53, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(714, 189)
        Me.Panel1.TabIndex = 47
        '
        'ImageKnob
        '
        Me.ImageKnob.ImageStream = CType(resources.GetObject("ImageKnob.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageKnob.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageKnob.Images.SetKeyName(0, "Spin-knob-0.png")
        Me.ImageKnob.Images.SetKeyName(1, "Spin-knob-10.png")
        Me.ImageKnob.Images.SetKeyName(2, "Spin-knob-20.png")
        Me.ImageKnob.Images.SetKeyName(3, "Spin-knob-30.png")
        Me.ImageKnob.Images.SetKeyName(4, "Spin-knob-40.png")
        Me.ImageKnob.Images.SetKeyName(5, "Spin-knob-50.png")
        Me.ImageKnob.Images.SetKeyName(6, "Spin-knob-60.png")
        Me.ImageKnob.Images.SetKeyName(7, "Spin-knob-70.png")
        Me.ImageKnob.Images.SetKeyName(8, "Spin-knob-80.png")
        Me.ImageKnob.Images.SetKeyName(9, "Spin-knob-90.png")
        Me.ImageKnob.Images.SetKeyName(10, "Spin-knob-100.png")
        Me.ImageKnob.Images.SetKeyName(11, "Spin-knob-110.png")
        Me.ImageKnob.Images.SetKeyName(12, "Spin-knob-120.png")
        Me.ImageKnob.Images.SetKeyName(13, "Spin-knob-130.png")
        Me.ImageKnob.Images.SetKeyName(14, "Spin-knob-140.png")
        Me.ImageKnob.Images.SetKeyName(15, "Spin-knob-150.png")
        Me.ImageKnob.Images.SetKeyName(16, "Spin-knob-160.png")
        Me.ImageKnob.Images.SetKeyName(17, "Spin-knob-170.png")
        Me.ImageKnob.Images.SetKeyName(18, "Spin-knob-180.png")
        Me.ImageKnob.Images.SetKeyName(19, "Spin-knob-190.png")
        Me.ImageKnob.Images.SetKeyName(20, "Spin-knob-200.png")
        Me.ImageKnob.Images.SetKeyName(21, "Spin-knob-210.png")
        Me.ImageKnob.Images.SetKeyName(22, "Spin-knob-220.png")
        Me.ImageKnob.Images.SetKeyName(23, "Spin-knob-230.png")
        Me.ImageKnob.Images.SetKeyName(24, "Spin-knob-240.png")
        Me.ImageKnob.Images.SetKeyName(25, "Spin-knob-250.png")
        Me.ImageKnob.Images.SetKeyName(26, "Spin-knob-260.png")
        Me.ImageKnob.Images.SetKeyName(27, "Spin-knob-270.png")
        Me.ImageKnob.Images.SetKeyName(28, "Spin-knob-280.png")
        Me.ImageKnob.Images.SetKeyName(29, "Spin-knob-290.png")
        Me.ImageKnob.Images.SetKeyName(30, "Spin-knob-300.png")
        Me.ImageKnob.Images.SetKeyName(31, "Spin-knob-310.png")
        Me.ImageKnob.Images.SetKeyName(32, "Spin-knob-320.png")
        Me.ImageKnob.Images.SetKeyName(33, "Spin-knob-330.png")
        Me.ImageKnob.Images.SetKeyName(34, "Spin-knob-340.png")
        Me.ImageKnob.Images.SetKeyName(35, "Spin-knob-350.png")
        '
        'ctrKnob
        '
        Me.ctrKnob.BackColor = System.Drawing.Color.Transparent
        Me.ctrKnob.Location = New System.Drawing.Point(611, 267)
        Me.ctrKnob.Name = "ctrKnob"
        Me.ctrKnob.Size = New System.Drawing.Size(145, 147)
        Me.ctrKnob.TabIndex = 47
        Me.ctrKnob.TabStop = False
        '
        'btnAbout
        '
        Me.btnAbout.BackColor = System.Drawing.Color.Transparent
        Me.btnAbout.Image = CType(resources.GetObject("btnAbout.Image"), System.Drawing.Image)
        Me.btnAbout.Location = New System.Drawing.Point(675, -1)
        Me.btnAbout.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(35, 28)
        Me.btnAbout.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnAbout.TabIndex = 48
        Me.btnAbout.TabStop = False
        '
        'ImageBtns
        '
        Me.ImageBtns.ImageStream = CType(resources.GetObject("ImageBtns.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageBtns.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageBtns.Images.SetKeyName(0, "About-On.png")
        Me.ImageBtns.Images.SetKeyName(1, "Minimizar-ON.png")
        Me.ImageBtns.Images.SetKeyName(2, "close-ON.png")
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(779, 452)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.ctrKnob)
        Me.Controls.Add(Me.ctrMem)
        Me.Controls.Add(Me.ctrAnt2)
        Me.Controls.Add(Me.ctrAnt1)
        Me.Controls.Add(Me.ctrPreAmpl)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Amplifier)
        Me.Controls.Add(Me.tunNum)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.Tunning)
        Me.Controls.Add(Me.Attenuator)
        Me.Controls.Add(Me.Antenna)
        Me.Controls.Add(Me.Bands)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VELDAVIO SCR-Preselector"
        Me.Bands.ResumeLayout(False)
        Me.Bands.PerformLayout()
        Me.Antenna.ResumeLayout(False)
        Me.Antenna.PerformLayout()
        Me.Attenuator.ResumeLayout(False)
        Me.Attenuator.PerformLayout()
        Me.Amplifier.ResumeLayout(False)
        Me.Amplifier.PerformLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMinimize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrPreAmpl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrAnt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrAnt2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrMem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrKnob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAbout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
