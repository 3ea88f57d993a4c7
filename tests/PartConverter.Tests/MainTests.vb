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
        Dim started = app.AtStart
        Assert.Equal({"True", "0.2", "1", "1", "0.0001", "10", "5", "5"},
                     {started!RadioButton_Sat_m, started!TextBox_createPartDiameter, started!TextBox_createParticleAmount, started!TextBox_StartID,
                      started!TextBox_ConeAxisTolerance, started!TextBox_Round_Input, started!TextBox_Round_WriteM, started!TextBox_Round_WriteDeg})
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
