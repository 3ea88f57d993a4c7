Imports System.IO

''' <summary>
''' Tests of the input and output file boxes, covering their file dialogs and drag and drop, all run
''' on the shared window through App's Ui, Drop and Choose.
''' </summary>
Public Class FileTests
    Inherits WindowTests

    Public Sub New(app As App)
        MyBase.New(app)
    End Sub

    <Fact>
    Public Sub InputDialogSetsThePathAndProposesAFreeOutputName()
        ' Both model.inp and model-1.inp already exist next to model.sat. The output name proposed
        ' is therefore expected to skip them and become model-2.inp, as the assertion checks.
        Dim folder = Directory.CreateDirectory(Path.Combine(app.Temp, "input")).FullName
        For Each name In {"model.sat", "model.inp", "model-1.inp"}
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        ' Choose answers the open-file dialog that the button raises: it types the full path and
        ' clicks Open.
        app.Ui(Sub() w.Button_InputFile.PerformClick(), App.Choose(Path.Combine(folder, "model.sat")))
        Assert.Equal({Path.Combine(folder, "model.sat"), Path.Combine(folder, "model-2.inp")}, {w.TextBox_InputFile.Text, w.TextBox_OutputFile.Text})
    End Sub

    <Theory>
    <InlineData("x.SAT", Nothing, "x.SAT", "x.inp")>
    <InlineData("x.txt", "Only SAT-files allowed.", "before.sat", "before.inp")>
    <InlineData("x.sat|y.sat", "Only one file allowed.", "before.sat", "before.inp")>
    Public Sub DropOnTheInputBoxTakesOneSatFile(files As String, message As String, input As String, output As String)
        ' None of the dropped files is created. The upper-case x.SAT case is still expected to be
        ' taken, with x.inp proposed beside it.
        Dim inTemp = Function(name As String) Path.Combine(app.Temp, name)
        ' Both boxes get known values first, so a refused drop can be shown to leave them
        ' unchanged.
        app.Ui(Sub()
                   w.TextBox_InputFile.Text = inTemp("before.sat")
                   w.TextBox_OutputFile.Text = inTemp("before.inp")
               End Sub)
        Dim messages = app.Drop(w.TextBox_InputFile, files.Split("|"c).Select(inTemp).ToArray())
        ' Ui returns the text of each message box it closed, so an accepted drop must raise none.
        Assert.Equal(If(message Is Nothing, {}, {message}), messages)
        Assert.Equal({inTemp(input), inTemp(output)}, {w.TextBox_InputFile.Text, w.TextBox_OutputFile.Text})
    End Sub

    <Fact>
    Public Sub OutputDialogStartsFromTheCurrentPathAndTakesTheChoice()
        Dim offered As New List(Of String)
        app.Ui(Sub() w.TextBox_OutputFile.Text = Path.Combine(app.Temp, "current.inp"))
        ' offered receives the file name the save dialog shows before Choose overwrites it with
        ' chosen.inp.
        app.Ui(Sub() w.ButtonOutputFile.PerformClick(), App.Choose(Path.Combine(app.Temp, "chosen.inp"), offered))
        ' The dialog should offer only the file name, current.inp, and start in Temp, the folder
        ' of the path that was in the box.
        Assert.Equal({"current.inp", app.Temp}, {offered.First(), w.SaveFileDialogOutput.InitialDirectory})
        Assert.Equal(Path.Combine(app.Temp, "chosen.inp"), w.TextBox_OutputFile.Text)
    End Sub
End Class
