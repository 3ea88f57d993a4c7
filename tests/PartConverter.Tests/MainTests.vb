<Collection("App")>
Public Class MainTests
    Private ReadOnly app As App
    Private ReadOnly w As Main

    Public Sub New(app As App)
        Me.app = app
        w = app.Window
    End Sub

    <Fact>
    Public Sub StartsThroughTheVersionCheckWithDefaults()
        Assert.Equal("PartConverter - by Branedex - 1.05 (beta) - 03/2020", w.Text)
        Assert.True(w.RadioButton_Sat_m.Checked)
        Assert.Equal({"0.2", "1", "1", "0.0001", "10", "5", "5"},
                     {w.TextBox_createPartDiameter.Text, w.TextBox_createParticleAmount.Text, w.TextBox_StartID.Text,
                      w.TextBox_ConeAxisTolerance.Text, w.TextBox_Round_Input.Text, w.TextBox_Round_WriteM.Text, w.TextBox_Round_WriteDeg.Text})
    End Sub

    <Fact>
    Public Sub LicenseButtonShowsTheLicenseWindow()
        app.Ui(Sub() w.Button_License.PerformClick())
        Dim shownLicense = Application.OpenForms.OfType(Of license).Single()
        Assert.True(shownLicense.Visible)
        Assert.Contains("Branedex, PartConverter", shownLicense.TextBox_License.Text)
        app.Ui(Sub() shownLicense.Close())
    End Sub
End Class
