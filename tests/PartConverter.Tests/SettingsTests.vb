Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' Tests of the settings: the default values, reading them back from the PC_ lines of an INP file,
''' the refusals of a dropped file, and loading saved settings from the registry at start.
''' </summary>
Public Class SettingsTests
    Inherits WindowTests

    ''' <summary>What Button_DefaultSettings_Click sets.</summary>
    Public Shared ReadOnly Defaults As New Dictionary(Of String, String) From {
        {"RadioButton_Sat_m", "True"}, {"TextBox_createPartDiameter", "0.2"}, {"TextBox_createParticleAmount", "1"},
        {"TextBox_StartID", "1"}, {"CheckBox_OverwriteColour", "False"}, {"TextBox_r", "192"}, {"TextBox_g", "192"},
        {"TextBox_b", "192"}, {"CheckBox_removeExistingPartName", "True"}, {"TextBox_partNamePre", ""},
        {"TextBox_partNameSu", ""}, {"CheckBox_groupSameZyl", "True"}, {"TextBox_Round_Input", "10"},
        {"TextBox_Round_WriteM", "5"}, {"TextBox_Round_WriteDeg", "5"}, {"TextBox_ConeAxisTolerance", "0.0001"},
        {"RadioButton_radii_absolut", "True"}, {"TextBox_radii_relative", "0"}, {"TextBox_radii_absolut", "0"}}

    Public Sub New(app As App)
        MyBase.New(app)
    End Sub

    ''' <summary>
    ''' Reduces a full State to the keys of Defaults, so comparisons ignore boxes such as the file
    ''' paths. A key that is missing from state makes the lookup throw.
    ''' </summary>
    Public Shared Function OfDefaults(state As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Return Defaults.Keys.ToDictionary(Function(k) k, Function(k) state(k))
    End Function

    <Fact>
    Public Sub LoadSettingsFillsTheBoxesBackFromAGeneratedInp()
        ' Each setting the INP header records gets a non-default value, so the reload below can
        ' match only by reading every one back.
        Dim inp = app.Generate(Sub()
                                   w.TextBox_createPartDiameter.Text = "0.3"
                                   w.TextBox_StartID.Text = "5"
                                   w.CheckBox_OverwriteColour.Checked = True
                                   w.TextBox_r.Text = "10" : w.TextBox_g.Text = "20" : w.TextBox_b.Text = "30"
                                   w.CheckBox_removeExistingPartName.Checked = False
                                   w.TextBox_partNamePre.Text = "p_" : w.TextBox_partNameSu.Text = "_s"
                                   w.CheckBox_groupSameZyl.Checked = False
                                   w.TextBox_Round_Input.Text = "8" : w.TextBox_Round_WriteM.Text = "4" : w.TextBox_Round_WriteDeg.Text = "3"
                                   w.TextBox_ConeAxisTolerance.Text = "0.001"
                                   w.RadioButton_radii_relative.Checked = True
                                   w.TextBox_radii_relative.Text = "10" : w.TextBox_radii_absolut.Text = "0.002"
                               End Sub).Output
        ' The whole State is compared, including Generate's mm units, Amount 3 and file paths, so
        ' boxes outside the saved settings must survive both buttons unchanged.
        Dim written = app.State()
        app.Ui(Sub() w.Button_DefaultSettings.PerformClick())
        ' This shows the defaults really differ from what was written; otherwise the reload would
        ' prove nothing.
        Assert.NotEqual(written, app.State())
        app.Ui(Sub() w.Button_LoadSettings.PerformClick(), App.Choose(inp))
        Assert.Equal(written, app.State())
    End Sub

    ''' <summary>
    ''' The cases cover, in order, a wrong extension, an INP without settings lines, an unknown
    ''' units value, and two files at once.
    ''' </summary>
    <Theory>
    <InlineData("x.txt", "// PC_startID='5'", "Only INP-files allowed.")>
    <InlineData("x.inp", "*addCylinder, name='a'", "No content to load settings found in this file.")>
    <InlineData("x.inp", "// PC_satFileUnits='km'", "No such settings for satfileunits : km")>
    <InlineData("x.inp|y.inp", "// PC_startID='5'", "Only one file allowed.")>
    Public Sub LoadSettingsRefusesWhatItCannotRead(files As String, content As String, message As String)
        Dim paths = files.Split("|"c).Select(Function(f) Path.Combine(app.Temp, f)).ToArray()
        For Each p In paths
            ' The .txt case and the two-file case carry a valid startID line, so only the
            ' extension or the file count can cause their refusal.
            File.WriteAllText(p, content & vbCrLf)
        Next
        app.Ui(Sub() w.Button_DefaultSettings.PerformClick())
        ' The files are dropped on the load button itself, and exactly one message box with the
        ' refusal must result.
        Assert.Equal({message}, app.Drop(w.Button_LoadSettings, paths))
        ' Nothing from a refused file may reach the boxes, so the defaults set just before must
        ' remain.
        Assert.Equal(Defaults, OfDefaults(app.State()))
    End Sub

    <Fact>
    Public Sub DefaultSettingsButtonFillsTheDefaults()
        app.Ui(Sub()
                   w.RadioButton_Sat_mm.Checked = True
                   w.CheckBox_OverwriteColour.Checked = True
                   w.CheckBox_groupSameZyl.Checked = False
                   w.RadioButton_radii_relative.Checked = True
                   ' "7" differs from every default here, including the empty prefix box.
                   For Each box In {w.TextBox_createPartDiameter, w.TextBox_StartID, w.TextBox_r, w.TextBox_partNamePre, w.TextBox_ConeAxisTolerance, w.TextBox_radii_absolut}
                       box.Text = "7"
                   Next
                   w.Button_DefaultSettings.PerformClick()
               End Sub)
        Assert.Equal(Defaults, OfDefaults(app.State()))
    End Sub

    <Fact>
    Public Sub RegistrySettingsAreLoadedAtStartElseTheDefaults()
        ' What Main_Load runs after the version check.
        Dim loadAtStart = Sub() GetType(Main).GetMethod("loadRegistrySettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, Nothing)
        ' Only three values are saved. The RGB value "1;1;2;3" follows the PC_overwriteRGB form: a
        ' leading 1 turns the override on, then r;g;b. Unsaved settings, such as the diameter, are
        ' expected to keep their default, 0.2.
        Using key = Registry.CurrentUser.CreateSubKey("Software\Branedex\PartConverter")
            key.SetValue("satFileUnits", "mm")
            key.SetValue("startID", "7")
            key.SetValue("overwriteRGB", "1;1;2;3")
        End Using
        Try
            ' Defaults first, so every setting the registry lacks has a known value before
            ' loading.
            app.Ui(Sub() w.Button_DefaultSettings.PerformClick())
            app.Ui(loadAtStart)
            Assert.Equal({"True", "7", "True", "1", "2", "3", "0.2"},
                         {w.RadioButton_Sat_mm.Checked.ToString(), w.TextBox_StartID.Text, w.CheckBox_OverwriteColour.Checked.ToString(),
                          w.TextBox_r.Text, w.TextBox_g.Text, w.TextBox_b.Text, w.TextBox_createPartDiameter.Text})
        Finally
            ' Runs even when the assertion fails, so later tests and runs find no saved settings.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Branedex")
        End Try
        ' With the key removed, loading at start must fall back to the defaults for every key.
        app.Ui(loadAtStart)
        Assert.Equal(Defaults, OfDefaults(app.State()))
    End Sub
End Class
