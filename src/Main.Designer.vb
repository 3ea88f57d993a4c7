<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.ButtonGenerate = New System.Windows.Forms.Button()
        Me.TextBox_InputFile = New System.Windows.Forms.TextBox()
        Me.OpenFileDialogInput = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialogOutput = New System.Windows.Forms.SaveFileDialog()
        Me.Button_InputFile = New System.Windows.Forms.Button()
        Me.TextBox_OutputFile = New System.Windows.Forms.TextBox()
        Me.ButtonOutputFile = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button_License = New System.Windows.Forms.Button()
        Me.Button_Help = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_showCylinder = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox_materialCylinder = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button_LoadSettings = New System.Windows.Forms.Button()
        Me.TextBox_partNameSu = New System.Windows.Forms.TextBox()
        Me.TextBox_numberZylFlaechen = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox_partNamePre = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_createParticleAmount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox_createPartDiameter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_OverwriteColour = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RadioButton_Sat_m = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Sat_mm = New System.Windows.Forms.RadioButton()
        Me.Button_AditionalSettings2 = New System.Windows.Forms.Button()
        Me.CheckBox_groupSameZyl = New System.Windows.Forms.CheckBox()
        Me.TextBox_b = New System.Windows.Forms.TextBox()
        Me.TextBox_g = New System.Windows.Forms.TextBox()
        Me.TextBox_r = New System.Windows.Forms.TextBox()
        Me.TextBox_StartID = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_CollisionGroup = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBox_removeExistingPartName = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_DefaultSettings = New System.Windows.Forms.Button()
        Me.RadioButton_radii_absolut = New System.Windows.Forms.RadioButton()
        Me.TextBox_radii_absolut = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton_radii_relative = New System.Windows.Forms.RadioButton()
        Me.TextBox_radii_relative = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox_ConeAxisTolerance = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox_Round_WriteDeg = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox_Round_WriteM = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox_Round_Input = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.OpenFileDialogLoadSettings = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonGenerate
        '
        Me.ButtonGenerate.Location = New System.Drawing.Point(489, 51)
        Me.ButtonGenerate.Name = "ButtonGenerate"
        Me.ButtonGenerate.Size = New System.Drawing.Size(122, 50)
        Me.ButtonGenerate.TabIndex = 2
        Me.ButtonGenerate.Text = "Analyze && Convert"
        Me.ButtonGenerate.UseVisualStyleBackColor = True
        '
        'TextBox_InputFile
        '
        Me.TextBox_InputFile.AllowDrop = True
        Me.TextBox_InputFile.Location = New System.Drawing.Point(117, 51)
        Me.TextBox_InputFile.Name = "TextBox_InputFile"
        Me.TextBox_InputFile.Size = New System.Drawing.Size(366, 20)
        Me.TextBox_InputFile.TabIndex = 3
        '
        'OpenFileDialogInput
        '
        '
        'SaveFileDialogOutput
        '
        '
        'Button_InputFile
        '
        Me.Button_InputFile.AllowDrop = True
        Me.Button_InputFile.Location = New System.Drawing.Point(12, 49)
        Me.Button_InputFile.Name = "Button_InputFile"
        Me.Button_InputFile.Size = New System.Drawing.Size(98, 23)
        Me.Button_InputFile.TabIndex = 0
        Me.Button_InputFile.Text = "Input - SAT-File"
        Me.Button_InputFile.UseVisualStyleBackColor = True
        '
        'TextBox_OutputFile
        '
        Me.TextBox_OutputFile.Location = New System.Drawing.Point(117, 81)
        Me.TextBox_OutputFile.Name = "TextBox_OutputFile"
        Me.TextBox_OutputFile.Size = New System.Drawing.Size(366, 20)
        Me.TextBox_OutputFile.TabIndex = 4
        '
        'ButtonOutputFile
        '
        Me.ButtonOutputFile.Location = New System.Drawing.Point(12, 79)
        Me.ButtonOutputFile.Name = "ButtonOutputFile"
        Me.ButtonOutputFile.Size = New System.Drawing.Size(98, 23)
        Me.ButtonOutputFile.TabIndex = 1
        Me.ButtonOutputFile.Text = "Output - INP-File"
        Me.ButtonOutputFile.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(254, 23)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(145, 13)
        Me.TextBox4.TabIndex = 43
        Me.TextBox4.Text = "Branedex, PartConverter"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button_License
        '
        Me.Button_License.Location = New System.Drawing.Point(431, 12)
        Me.Button_License.Name = "Button_License"
        Me.Button_License.Size = New System.Drawing.Size(75, 22)
        Me.Button_License.TabIndex = 46
        Me.Button_License.Text = "License"
        Me.Button_License.UseVisualStyleBackColor = True
        '
        'Button_Help
        '
        Me.Button_Help.Location = New System.Drawing.Point(512, 12)
        Me.Button_Help.Name = "Button_Help"
        Me.Button_Help.Size = New System.Drawing.Size(99, 22)
        Me.Button_Help.TabIndex = 45
        Me.Button_Help.Text = "Help && About"
        Me.Button_Help.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 9)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(336, 26)
        Me.Label26.TabIndex = 44
        Me.Label26.Text = "Using this software requires a contribution in form of a reference to the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "software developer and the software p" &
    "roduct, e.g.:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox_showCylinder)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.TextBox_materialCylinder)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Button_LoadSettings)
        Me.GroupBox1.Controls.Add(Me.TextBox_partNameSu)
        Me.GroupBox1.Controls.Add(Me.TextBox_numberZylFlaechen)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TextBox_partNamePre)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBox_createParticleAmount)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox_createPartDiameter)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckBox_OverwriteColour)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Button_AditionalSettings2)
        Me.GroupBox1.Controls.Add(Me.CheckBox_groupSameZyl)
        Me.GroupBox1.Controls.Add(Me.TextBox_b)
        Me.GroupBox1.Controls.Add(Me.TextBox_g)
        Me.GroupBox1.Controls.Add(Me.TextBox_r)
        Me.GroupBox1.Controls.Add(Me.TextBox_StartID)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TextBox_CollisionGroup)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.CheckBox_removeExistingPartName)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(599, 282)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Generation Settings"
        '
        'CheckBox_showCylinder
        '
        Me.CheckBox_showCylinder.AutoSize = True
        Me.CheckBox_showCylinder.Checked = True
        Me.CheckBox_showCylinder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_showCylinder.Location = New System.Drawing.Point(496, 208)
        Me.CheckBox_showCylinder.Name = "CheckBox_showCylinder"
        Me.CheckBox_showCylinder.Size = New System.Drawing.Size(97, 17)
        Me.CheckBox_showCylinder.TabIndex = 75
        Me.CheckBox_showCylinder.Text = "Show cylinders"
        Me.CheckBox_showCylinder.UseVisualStyleBackColor = True
        Me.CheckBox_showCylinder.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(128, 158)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 13)
        Me.Label14.TabIndex = 72
        Me.Label14.Text = "(of particles)"
        '
        'TextBox_materialCylinder
        '
        Me.TextBox_materialCylinder.Location = New System.Drawing.Point(543, 155)
        Me.TextBox_materialCylinder.Name = "TextBox_materialCylinder"
        Me.TextBox_materialCylinder.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_materialCylinder.TabIndex = 74
        Me.TextBox_materialCylinder.Text = "cylmat"
        Me.TextBox_materialCylinder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox_materialCylinder.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(461, 158)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 73
        Me.Label13.Text = "Material name:"
        Me.Label13.Visible = False
        '
        'Button_LoadSettings
        '
        Me.Button_LoadSettings.AllowDrop = True
        Me.Button_LoadSettings.Location = New System.Drawing.Point(426, 19)
        Me.Button_LoadSettings.Name = "Button_LoadSettings"
        Me.Button_LoadSettings.Size = New System.Drawing.Size(167, 23)
        Me.Button_LoadSettings.TabIndex = 71
        Me.Button_LoadSettings.Text = "Load Settings from INP-File"
        Me.Button_LoadSettings.UseVisualStyleBackColor = True
        '
        'TextBox_partNameSu
        '
        Me.TextBox_partNameSu.Location = New System.Drawing.Point(224, 232)
        Me.TextBox_partNameSu.Name = "TextBox_partNameSu"
        Me.TextBox_partNameSu.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_partNameSu.TabIndex = 65
        Me.TextBox_partNameSu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox_numberZylFlaechen
        '
        Me.TextBox_numberZylFlaechen.Location = New System.Drawing.Point(543, 182)
        Me.TextBox_numberZylFlaechen.Name = "TextBox_numberZylFlaechen"
        Me.TextBox_numberZylFlaechen.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_numberZylFlaechen.TabIndex = 72
        Me.TextBox_numberZylFlaechen.Text = "64"
        Me.TextBox_numberZylFlaechen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox_numberZylFlaechen.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(355, 185)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(182, 13)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "Number of cylinder surfaces for parts:"
        Me.Label12.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(154, 236)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "Name-Sufix:"
        '
        'TextBox_partNamePre
        '
        Me.TextBox_partNamePre.Location = New System.Drawing.Point(79, 233)
        Me.TextBox_partNamePre.Name = "TextBox_partNamePre"
        Me.TextBox_partNamePre.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_partNamePre.TabIndex = 63
        Me.TextBox_partNamePre.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 236)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Name-Prefix:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(178, 117)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(378, 26)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Info: Cylinders  with a total number smaller or equal will be converted to PARTS" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(0...ignore / 1...allToParticles)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 117)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Amount:"
        '
        'TextBox_createParticleAmount
        '
        Me.TextBox_createParticleAmount.Location = New System.Drawing.Point(115, 114)
        Me.TextBox_createParticleAmount.Name = "TextBox_createParticleAmount"
        Me.TextBox_createParticleAmount.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_createParticleAmount.TabIndex = 58
        Me.TextBox_createParticleAmount.Text = "1"
        Me.TextBox_createParticleAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(178, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(365, 26)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "Info: Cylinders greater or equal to this dimension will be converted to PARTS" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(0...allToParts / -1...ignore=infiniteD" &
    "iameter)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Diameter [m]:"
        '
        'TextBox_createPartDiameter
        '
        Me.TextBox_createPartDiameter.Location = New System.Drawing.Point(115, 82)
        Me.TextBox_createPartDiameter.Name = "TextBox_createPartDiameter"
        Me.TextBox_createPartDiameter.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_createPartDiameter.TabIndex = 55
        Me.TextBox_createPartDiameter.Text = "0.2"
        Me.TextBox_createPartDiameter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(311, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Limits for conversion of cylinder to either PARTS or PARTICLES:"
        '
        'CheckBox_OverwriteColour
        '
        Me.CheckBox_OverwriteColour.AutoSize = True
        Me.CheckBox_OverwriteColour.Location = New System.Drawing.Point(9, 182)
        Me.CheckBox_OverwriteColour.Name = "CheckBox_OverwriteColour"
        Me.CheckBox_OverwriteColour.Size = New System.Drawing.Size(169, 17)
        Me.CheckBox_OverwriteColour.TabIndex = 53
        Me.CheckBox_OverwriteColour.Text = "Overwrite cylinder colour [rgb]:"
        Me.CheckBox_OverwriteColour.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.RadioButton_Sat_m)
        Me.GroupBox3.Controls.Add(Me.RadioButton_Sat_mm)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(170, 37)
        Me.GroupBox3.TabIndex = 48
        Me.GroupBox3.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "SAT-File units"
        '
        'RadioButton_Sat_m
        '
        Me.RadioButton_Sat_m.AutoSize = True
        Me.RadioButton_Sat_m.Location = New System.Drawing.Point(83, 11)
        Me.RadioButton_Sat_m.Name = "RadioButton_Sat_m"
        Me.RadioButton_Sat_m.Size = New System.Drawing.Size(33, 17)
        Me.RadioButton_Sat_m.TabIndex = 34
        Me.RadioButton_Sat_m.Text = "m"
        Me.RadioButton_Sat_m.UseVisualStyleBackColor = True
        '
        'RadioButton_Sat_mm
        '
        Me.RadioButton_Sat_mm.AutoSize = True
        Me.RadioButton_Sat_mm.Checked = True
        Me.RadioButton_Sat_mm.Location = New System.Drawing.Point(122, 11)
        Me.RadioButton_Sat_mm.Name = "RadioButton_Sat_mm"
        Me.RadioButton_Sat_mm.Size = New System.Drawing.Size(41, 17)
        Me.RadioButton_Sat_mm.TabIndex = 35
        Me.RadioButton_Sat_mm.TabStop = True
        Me.RadioButton_Sat_mm.Text = "mm"
        Me.RadioButton_Sat_mm.UseVisualStyleBackColor = True
        '
        'Button_AditionalSettings2
        '
        Me.Button_AditionalSettings2.Location = New System.Drawing.Point(471, 255)
        Me.Button_AditionalSettings2.Name = "Button_AditionalSettings2"
        Me.Button_AditionalSettings2.Size = New System.Drawing.Size(122, 22)
        Me.Button_AditionalSettings2.TabIndex = 46
        Me.Button_AditionalSettings2.Text = "Additional Settings..."
        Me.Button_AditionalSettings2.UseVisualStyleBackColor = True
        '
        'CheckBox_groupSameZyl
        '
        Me.CheckBox_groupSameZyl.AutoSize = True
        Me.CheckBox_groupSameZyl.Checked = True
        Me.CheckBox_groupSameZyl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_groupSameZyl.Location = New System.Drawing.Point(9, 259)
        Me.CheckBox_groupSameZyl.Name = "CheckBox_groupSameZyl"
        Me.CheckBox_groupSameZyl.Size = New System.Drawing.Size(247, 17)
        Me.CheckBox_groupSameZyl.TabIndex = 45
        Me.CheckBox_groupSameZyl.Text = "Group same cylinder (as same type of particles)"
        Me.CheckBox_groupSameZyl.UseVisualStyleBackColor = True
        '
        'TextBox_b
        '
        Me.TextBox_b.Enabled = False
        Me.TextBox_b.Location = New System.Drawing.Point(294, 180)
        Me.TextBox_b.Name = "TextBox_b"
        Me.TextBox_b.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_b.TabIndex = 39
        Me.TextBox_b.Text = "192"
        Me.TextBox_b.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox_g
        '
        Me.TextBox_g.Enabled = False
        Me.TextBox_g.Location = New System.Drawing.Point(238, 180)
        Me.TextBox_g.Name = "TextBox_g"
        Me.TextBox_g.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_g.TabIndex = 38
        Me.TextBox_g.Text = "192"
        Me.TextBox_g.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox_r
        '
        Me.TextBox_r.Enabled = False
        Me.TextBox_r.Location = New System.Drawing.Point(182, 180)
        Me.TextBox_r.Name = "TextBox_r"
        Me.TextBox_r.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_r.TabIndex = 37
        Me.TextBox_r.Text = "192"
        Me.TextBox_r.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox_StartID
        '
        Me.TextBox_StartID.Location = New System.Drawing.Point(72, 155)
        Me.TextBox_StartID.Name = "TextBox_StartID"
        Me.TextBox_StartID.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_StartID.TabIndex = 34
        Me.TextBox_StartID.Text = "1"
        Me.TextBox_StartID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 158)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Start-ID-Nr."
        '
        'TextBox_CollisionGroup
        '
        Me.TextBox_CollisionGroup.Location = New System.Drawing.Point(419, 85)
        Me.TextBox_CollisionGroup.Name = "TextBox_CollisionGroup"
        Me.TextBox_CollisionGroup.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_CollisionGroup.TabIndex = 32
        Me.TextBox_CollisionGroup.Text = "1"
        Me.TextBox_CollisionGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(322, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Collision group:"
        '
        'CheckBox_removeExistingPartName
        '
        Me.CheckBox_removeExistingPartName.AutoSize = True
        Me.CheckBox_removeExistingPartName.Checked = True
        Me.CheckBox_removeExistingPartName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_removeExistingPartName.Location = New System.Drawing.Point(9, 208)
        Me.CheckBox_removeExistingPartName.Name = "CheckBox_removeExistingPartName"
        Me.CheckBox_removeExistingPartName.Size = New System.Drawing.Size(230, 17)
        Me.CheckBox_removeExistingPartName.TabIndex = 27
        Me.CheckBox_removeExistingPartName.Text = "Overwrite existing part names from SAT-File"
        Me.CheckBox_removeExistingPartName.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button_DefaultSettings)
        Me.GroupBox2.Controls.Add(Me.RadioButton_radii_absolut)
        Me.GroupBox2.Controls.Add(Me.TextBox_radii_absolut)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.RadioButton_radii_relative)
        Me.GroupBox2.Controls.Add(Me.TextBox_radii_relative)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.TextBox_ConeAxisTolerance)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.TextBox_Round_WriteDeg)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TextBox_Round_WriteM)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBox_Round_Input)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 395)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(599, 151)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Various Numerical Settings"
        '
        'Button_DefaultSettings
        '
        Me.Button_DefaultSettings.AllowDrop = True
        Me.Button_DefaultSettings.Location = New System.Drawing.Point(527, 103)
        Me.Button_DefaultSettings.Name = "Button_DefaultSettings"
        Me.Button_DefaultSettings.Size = New System.Drawing.Size(66, 40)
        Me.Button_DefaultSettings.TabIndex = 59
        Me.Button_DefaultSettings.Text = "Default Settings"
        Me.Button_DefaultSettings.UseVisualStyleBackColor = True
        '
        'RadioButton_radii_absolut
        '
        Me.RadioButton_radii_absolut.AutoSize = True
        Me.RadioButton_radii_absolut.Checked = True
        Me.RadioButton_radii_absolut.Location = New System.Drawing.Point(193, 123)
        Me.RadioButton_radii_absolut.Name = "RadioButton_radii_absolut"
        Me.RadioButton_radii_absolut.Size = New System.Drawing.Size(77, 17)
        Me.RadioButton_radii_absolut.TabIndex = 58
        Me.RadioButton_radii_absolut.TabStop = True
        Me.RadioButton_radii_absolut.Text = "Absolut [m]"
        Me.RadioButton_radii_absolut.UseVisualStyleBackColor = True
        '
        'TextBox_radii_absolut
        '
        Me.TextBox_radii_absolut.Location = New System.Drawing.Point(276, 123)
        Me.TextBox_radii_absolut.Name = "TextBox_radii_absolut"
        Me.TextBox_radii_absolut.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_radii_absolut.TabIndex = 57
        Me.TextBox_radii_absolut.Text = "0"
        Me.TextBox_radii_absolut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 13)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Round cylinder radii:"
        '
        'RadioButton_radii_relative
        '
        Me.RadioButton_radii_relative.AutoSize = True
        Me.RadioButton_radii_relative.Location = New System.Drawing.Point(349, 123)
        Me.RadioButton_radii_relative.Name = "RadioButton_radii_relative"
        Me.RadioButton_radii_relative.Size = New System.Drawing.Size(81, 17)
        Me.RadioButton_radii_relative.TabIndex = 55
        Me.RadioButton_radii_relative.Text = "Relative [%]"
        Me.RadioButton_radii_relative.UseVisualStyleBackColor = True
        '
        'TextBox_radii_relative
        '
        Me.TextBox_radii_relative.Location = New System.Drawing.Point(436, 123)
        Me.TextBox_radii_relative.Name = "TextBox_radii_relative"
        Me.TextBox_radii_relative.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_radii_relative.TabIndex = 54
        Me.TextBox_radii_relative.Text = "0"
        Me.TextBox_radii_relative.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(249, 100)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(237, 13)
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "Info: Tolerance for axis of sat-files to be checked"
        '
        'TextBox_ConeAxisTolerance
        '
        Me.TextBox_ConeAxisTolerance.Location = New System.Drawing.Point(193, 97)
        Me.TextBox_ConeAxisTolerance.Name = "TextBox_ConeAxisTolerance"
        Me.TextBox_ConeAxisTolerance.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_ConeAxisTolerance.TabIndex = 49
        Me.TextBox_ConeAxisTolerance.Text = "0.0001"
        Me.TextBox_ConeAxisTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(117, 13)
        Me.Label22.TabIndex = 48
        Me.Label22.Text = "Cone-axis tolerance [m]"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(249, 74)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(222, 13)
        Me.Label19.TabIndex = 47
        Me.Label19.Text = "Info: Number of decimal places to be rounded"
        '
        'TextBox_Round_WriteDeg
        '
        Me.TextBox_Round_WriteDeg.Location = New System.Drawing.Point(193, 71)
        Me.TextBox_Round_WriteDeg.Name = "TextBox_Round_WriteDeg"
        Me.TextBox_Round_WriteDeg.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_Round_WriteDeg.TabIndex = 46
        Me.TextBox_Round_WriteDeg.Text = "5"
        Me.TextBox_Round_WriteDeg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(179, 13)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "Round values at Output in deg (INP)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(249, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(222, 13)
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "Info: Number of decimal places to be rounded"
        '
        'TextBox_Round_WriteM
        '
        Me.TextBox_Round_WriteM.Location = New System.Drawing.Point(193, 45)
        Me.TextBox_Round_WriteM.Name = "TextBox_Round_WriteM"
        Me.TextBox_Round_WriteM.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_Round_WriteM.TabIndex = 43
        Me.TextBox_Round_WriteM.Text = "5"
        Me.TextBox_Round_WriteM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(169, 13)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "Round values at Output in m (INP)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(249, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(222, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "Info: Number of decimal places to be rounded"
        '
        'TextBox_Round_Input
        '
        Me.TextBox_Round_Input.Location = New System.Drawing.Point(193, 19)
        Me.TextBox_Round_Input.Name = "TextBox_Round_Input"
        Me.TextBox_Round_Input.Size = New System.Drawing.Size(50, 20)
        Me.TextBox_Round_Input.TabIndex = 17
        Me.TextBox_Round_Input.Text = "10"
        Me.TextBox_Round_Input.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(142, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Round values at Input (SAT)"
        '
        'OpenFileDialogLoadSettings
        '
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 397)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button_License)
        Me.Controls.Add(Me.Button_Help)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.ButtonOutputFile)
        Me.Controls.Add(Me.TextBox_OutputFile)
        Me.Controls.Add(Me.Button_InputFile)
        Me.Controls.Add(Me.TextBox_InputFile)
        Me.Controls.Add(Me.ButtonGenerate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.ShowIcon = False
        Me.Text = "PartConverter - by Branedex - v1.04 (beta)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonGenerate As Button
    Friend WithEvents TextBox_InputFile As TextBox
    Friend WithEvents OpenFileDialogInput As OpenFileDialog
    Friend WithEvents SaveFileDialogOutput As SaveFileDialog
    Friend WithEvents Button_InputFile As Button
    Friend WithEvents TextBox_OutputFile As TextBox
    Friend WithEvents ButtonOutputFile As Button
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Button_License As Button
    Friend WithEvents Button_Help As Button
    Friend WithEvents Label26 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents RadioButton_Sat_m As RadioButton
    Friend WithEvents RadioButton_Sat_mm As RadioButton
    Friend WithEvents Button_AditionalSettings2 As Button
    Friend WithEvents CheckBox_groupSameZyl As CheckBox
    Friend WithEvents TextBox_b As TextBox
    Friend WithEvents TextBox_g As TextBox
    Friend WithEvents TextBox_r As TextBox
    Friend WithEvents TextBox_StartID As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TextBox_CollisionGroup As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents CheckBox_removeExistingPartName As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TextBox_ConeAxisTolerance As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents TextBox_Round_WriteDeg As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents TextBox_Round_WriteM As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents TextBox_Round_Input As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents CheckBox_OverwriteColour As CheckBox
    Friend WithEvents RadioButton_radii_absolut As RadioButton
    Friend WithEvents TextBox_radii_absolut As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents RadioButton_radii_relative As RadioButton
    Friend WithEvents TextBox_radii_relative As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBox_createPartDiameter As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox_createParticleAmount As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_partNamePre As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBox_partNameSu As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Button_LoadSettings As Button
    Friend WithEvents Button_DefaultSettings As Button
    Friend WithEvents OpenFileDialogLoadSettings As OpenFileDialog
    Friend WithEvents Label14 As Label
    Friend WithEvents CheckBox_showCylinder As CheckBox
    Friend WithEvents TextBox_materialCylinder As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TextBox_numberZylFlaechen As TextBox
    Friend WithEvents Label12 As Label
End Class
