''' <summary>
''' Checks the main window apart from conversion: its title and the settings it started with, the
''' licence window, the additional-settings height toggle, enabling of the colour boxes, and the
''' help message. All test classes share App's one running window, so the licence, height and colour
''' tests close, toggle back or uncheck what they change. UI work goes through App.Ui, which closes
''' message boxes and returns their texts.
''' </summary>
Public Class MainTests
    Inherits WindowTests

    Public Sub New(app As App)
        MyBase.New(app)
    End Sub

    <Fact>
    Public Sub StartsThroughTheVersionCheckWithDefaults()
        Assert.Equal("PartConverter - by Branedex - 1.05 (beta) - 03/2020", w.Text)
        ' AtStart was read once Main_Load had returned, before any test changed the window, and
        ' OfDefaults compares only the keys that Defaults lists.
        Assert.Equal(SettingsTests.Defaults, SettingsTests.OfDefaults(app.AtStart))
    End Sub

    <Fact>
    Public Sub LicenseButtonShowsTheLicenseWindow()
        app.Ui(Sub() w.Button_License.PerformClick())
        ' Ui returned after the click, so the licence window was opened without blocking and is
        ' looked up among the open forms.
        Dim shownLicense = Application.OpenForms.OfType(Of license).Single()
        Assert.True(shownLicense.Visible)
        Assert.Contains("Branedex, PartConverter", shownLicense.TextBox_License.Text)
        app.Ui(Sub() shownLicense.Close())
    End Sub

    <Fact>
    Public Sub AdditionalSettingsTogglesTheWindowHeight()
        Dim sizes As New List(Of Size)
        app.Ui(Sub()
                   w.Button_AditionalSettings2.PerformClick()
                   sizes.Add(w.Size)
                   w.Button_AditionalSettings2.PerformClick()
                   sizes.Add(w.Size)
               End Sub)
        Assert.Equal({New Size(640, 590), New Size(640, 436)}, sizes)
    End Sub

    <Fact>
    Public Sub OverwriteColourEnablesTheColourBoxes()
        Dim enabled As New List(Of Boolean)
        app.Ui(Sub()
                   w.CheckBox_OverwriteColour.Checked = True
                   enabled.AddRange({w.TextBox_r.Enabled, w.TextBox_g.Enabled, w.TextBox_b.Enabled})
                   w.CheckBox_OverwriteColour.Checked = False
                   enabled.AddRange({w.TextBox_r.Enabled, w.TextBox_g.Enabled, w.TextBox_b.Enabled})
               End Sub)
        Assert.Equal({True, True, True, False, False, False}, enabled)
    End Sub

    <Fact>
    Public Sub HelpShowsUsageAndLicenceNote()
        ' Single requires the click to raise exactly one message box.
        Dim shown = app.Ui(Sub() w.Button_Help.PerformClick()).Single()
        Assert.StartsWith("Usage, examples and more:", shown)
        Assert.EndsWith("This software is licensed; see license agreement for details.", shown)
    End Sub
End Class
