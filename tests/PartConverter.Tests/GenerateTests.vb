Imports System.IO

''' <summary>
''' Tests of Analyze &amp; Convert. Each builds on App.Generate's fixed setup and checks the message
''' boxes it returns and the lines of the INP file.
''' </summary>
Public Class GenerateTests
    Inherits WindowTests

    Public Sub New(app As App)
        MyBase.New(app)
    End Sub

    <Fact>
    Public Sub WritesTheInpOfTheSatFile()
        ' Sub() Return changes nothing, so the file reflects only Generate's fixed setup.
        Dim r = app.Generate(Sub() Return)
        Assert.Equal({"Generation finished."}, r.Messages)
        ' Everything must match exactly except the conversion date line, which differs per run and
        ' is filtered out below. The two final empty strings come from splitting text that ends in
        ' line breaks. With Amount 3 and limit 0.2, the pair of radius-0.005 cylinders becomes
        ' particles with IDs 1 and 2 from startID 1, while the single radius-0.15 cylinder stays a
        ' part.
        Assert.Equal({
            "////////////////////////////////////// PartConverter SETTINGS //////////////////////////////////////", "",
            "// PC_satFileUnits='mm'", "// PC_limitDiameter='0.2'", "// PC_limitAmount='3'", "// PC_startID='1'",
            "// PC_overwriteRGB='0;-1;-1;-1'", "// PC_overwritePartNames='1'", "// PC_namePrefixSufix=';'",
            "// PC_groupSameCylinders='1'", "// PC_additionalSettings='a;10;5;5;0.0001;abs;0;0'", "",
            "////////////////////////////////// PartConverter CONVERSION INFO ///////////////////////////////////", "",
            "// PARTCONVERTER - by BRANEDEX - 1.05 (beta) - 03/2020", "",
            "// Filename:             three-cylinders.sat", "",
            "// NR  -  TYPE - QTY -  R / L",
            "// #1  -  ptc  -  2  -  0.005 / 0.05",
            "// #2  -  prt  -  1  -  0.15 / 0.4", "",
            "// qty - total:    3", "// qty - ptc/prt:  2/1", "",
            "// ptc ID-start:   1", "// ptc ID-end:     2", "",
            "////////////////////////////////// BeltConverter CONVERSION DATA ///////////////////////////////////", "", "",
            "*addCollisionGroup, groupA(1), groupB(1)", "",
            "// ---------- CYLINDER AS PARTICLES ----------", "",
            "*addParticles, name='r0.005_h0.05', type(4)",
            "*setParticles, name='r0.005_h0.05', cylinder(0.005;0.05), roundedRadius(0), collisionOffset(0), material='cylmat', group(1), transLock(1;1;1), rotLock(1;1;1), transDelete(0), rotDelete(0), color(0;0;255)",
            "*manualGeneration, particle='r0.005_h0.05', ID(1), position(0;0;0.025), transVelocity(0;0;0), alignment(90;0;0)",
            "*manualGeneration, particle='r0.005_h0.05', ID(2), position(0.125;0;0), transVelocity(0;0;0), alignment(0;0;-90)", "",
            " // ----------CYLINDER AS PARTS ----------", "",
            "*addCylinder, name='r0.15_h0.4', number(64), radius(0.15), height(0.4), top(1), bottom(1)",
            "*setParts, name='r0.15_h0.4', material='cylmat', group(1), position(0;0.62;0.16), alignment(-36.8699;0;0), collision(1), reaction(0), show(1), opacity(100), color(255;128;0)", "",
            "//////////////////////////////////////// PartConverter END /////////////////////////////////////////", "", ""},
            r.Inp.Where(Function(l) Not l.StartsWith("// Conversion date:")))
    End Sub

    <Fact>
    Public Sub ColourOverrideTakesTheBoxesAndRoundedRadiusFollowsItsMode()
        ' Generate pressed Default Settings first, so only these boxes differ. Relative mode 10 on
        ' the particle radius 0.005 is expected to give roundedRadius(0.0005), that is 10 percent.
        Dim relative = app.Generate(Sub()
                                        w.CheckBox_OverwriteColour.Checked = True
                                        w.TextBox_r.Text = "10" : w.TextBox_g.Text = "20" : w.TextBox_b.Text = "30"
                                        w.RadioButton_radii_relative.Checked = True
                                        w.TextBox_radii_relative.Text = "10"
                                    End Sub).Inp
        Assert.Contains("// PC_overwriteRGB='1;10;20;30'", relative)
        Assert.Contains("// PC_additionalSettings='a;10;5;5;0.0001;rel;10;0'", relative)
        Dim particle = relative.Single(Function(l) l.StartsWith("*setParticles"))
        Assert.Contains("roundedRadius(0.0005)", particle)
        Assert.Contains("color(10;20;30)", particle)
        ' The override colour must reach the part line too, as its last field.
        Assert.EndsWith("color(10;20;30)", relative.Single(Function(l) l.StartsWith("*setParts")))

        ' Generate's Default Settings click puts the mode back to absolute and the colour override
        ' off. Setting only the absolute box is therefore enough for its value to appear
        ' unchanged.
        Dim absolute = app.Generate(Sub() w.TextBox_radii_absolut.Text = "0.002").Inp
        Assert.Contains("roundedRadius(0.002)", absolute.Single(Function(l) l.StartsWith("*setParticles")))
    End Sub

    <Theory>
    <InlineData(False, True, "p_pin_s_1 p_pin_s_2 p_guide_roller_s")>
    <InlineData(True, True, "p_r0.005_h0.05_s_1 p_r0.005_h0.05_s_2 p_r0.15_h0.4_s")>
    <InlineData(True, False, "p_1_s p_2_s p_3_s")>
    Public Sub NamesPartsByTheChosenMode(overwriteNames As Boolean, groupSame As Boolean, names As String)
        ' Diameter 0 and Amount 0 are expected to make every cylinder a part, so each cylinder's
        ' name shows in an *addCylinder line.
        Dim inp = app.Generate(Sub()
                                   w.TextBox_createPartDiameter.Text = "0"
                                   w.TextBox_createParticleAmount.Text = "0"
                                   ' The expected names show the modes. Kept names wrap the SAT
                                   ' names in prefix and suffix and number the members of a group
                                   ' after the suffix (p_pin_s_1). Overwritten names use radius
                                   ' and height instead. Without grouping, each cylinder gets its
                                   ' own number between prefix and suffix.
                                   w.CheckBox_removeExistingPartName.Checked = overwriteNames
                                   w.CheckBox_groupSameZyl.Checked = groupSame
                                   w.TextBox_partNamePre.Text = "p_" : w.TextBox_partNameSu.Text = "_s"
                               End Sub).Inp
        ' IndexOf("',") finds the quote that closes the name, and +1 keeps that quote, so each
        ' line is compared only up to the end of its name.
        Assert.Equal(names.Split(" "c).Select(Function(n) "*addCylinder, name='" & n & "'"),
                     inp.Where(Function(l) l.StartsWith("*addCylinder")).Select(Function(l) l.Substring(0, l.IndexOf("',") + 1)))
    End Sub

    <Theory>
    <InlineData("-1", "2", "ptc prt")>
    <InlineData("0.2", "1", "ptc ptc")>
    <InlineData("0", "3", "prt prt")>
    <InlineData("1", "0", "ptc ptc")>
    Public Sub SplitsGroupsByDiameterAndAmount(diameter As String, amount As String, types As String)
        Dim inp = app.Generate(Sub()
                                   w.TextBox_createPartDiameter.Text = diameter
                                   w.TextBox_createParticleAmount.Text = amount
                               End Sub).Inp
        ' Summary lines look like "// #1  -  ptc  -  2  -  ...", so element 1 of the split on "  -
        ' " is the group's type. The pair has radius 0.005 and the single cylinder radius 0.15.
        ' Diameter -1 with Amount 2 makes only the pair particles. A limit of 0.2 with Amount 1
        ' makes both particles. A limit of 0 with Amount 3 makes neither. A limit of 1 with Amount
        ' 0 makes both.
        Assert.Equal(types.Split(" "c), inp.Where(Function(l) l.StartsWith("// #")).Select(Function(l) l.Split({"  -  "}, StringSplitOptions.None)(1)))
    End Sub

    <Fact>
    Public Sub SkipsACylinderWithoutTwoEllipses()
        Dim sat = Path.Combine(app.Temp, "no-ellipses.sat")
        ' Turning the ellipse curves into straight curves leaves cones without their two ellipses.
        ' A warning naming cone 1 is then expected, and the total drops from 3 to 2, so that
        ' cylinder is skipped and not converted.
        File.WriteAllText(sat, File.ReadAllText(App.Data("three-cylinders.sat")).Replace("ellipse-curve $-1 -1 $-1 1", "straight-curve $-1 -1 $-1 1"))
        Dim r = app.Generate(Sub() Return, sat)
        Assert.Equal({"nicht alle cones haben 2 ellipsen zugeordnet... cone: 1", "Generation finished."}, r.Messages)
        Assert.Contains("// qty - total:    2", r.Inp)
    End Sub

    <Theory>
    <InlineData("missing.sat", "1", "1", Nothing, "ABORTED: Input - SAT-File not valid.")>
    <InlineData("three-cylinders.sat", "1", "1", "", "ABORTED: Output - INP-File not valid.")>
    <InlineData("three-cylinders.sat", "-1", "1", Nothing, "ABORTED: Start-ID-Nr. must be >=0")>
    <InlineData("three-cylinders.sat", "x", "1", Nothing, "ABORTED: Start-ID-Nr. must be >=0")>
    <InlineData("three-cylinders.sat", "1", "-1", Nothing, "ABORTED: Collision Group must be >=0")>
    <InlineData("three-cylinders.sat", "1", "x", Nothing, "ABORTED: Collision Group must be >=0")>
    Public Sub AbortsOnInvalidInput(input As String, startId As String, collisionGroup As String, output As String, message As String)
        Dim r = app.Generate(Sub()
                                 w.TextBox_StartID.Text = startId
                                 w.TextBox_CollisionGroup.Text = collisionGroup
                                 If output IsNot Nothing Then w.TextBox_OutputFile.Text = output
                             End Sub, input)
        ' The abort message must be the only box, with no "Generation finished." after it, and no
        ' file may be written, which Generate reports as Inp Nothing.
        Assert.Equal({message}, r.Messages)
        Assert.Null(r.Inp)
    End Sub
End Class
