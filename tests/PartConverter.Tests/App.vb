Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts PartConverter once for all tests, through its own entry point on an STA thread as the
''' program starts, runs test actions on its UI thread and closes the message boxes they raise.
''' </summary>
Public Class App
    Implements IDisposable

    Public ReadOnly Window As Main
    ''' <summary>The settings as the window started (see State).</summary>
    Public ReadOnly AtStart As Dictionary(Of String, String)
    ''' <summary>A folder of this run's own, removed at its end.</summary>
    Public ReadOnly Temp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    Private ReadOnly uiThread As Thread

    Public Sub New()
        uiThread = New Thread(Sub() GetType(Main).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        Dim deadline = DateTime.Now.AddSeconds(60)
        Do Until Window IsNot Nothing OrElse DateTime.Now > deadline
            Thread.Sleep(100)
            ' Until its handle's thread is known, Invoke runs a call on the calling thread itself.
            Window = Application.OpenForms.OfType(Of Main).FirstOrDefault(Function(f) f.InvokeRequired)
        Loop
        If Window Is Nothing Then Throw New TimeoutException("PartConverter's main window did not start.")
        ' Taken by the UI thread once Main_Load has returned.
        AtStart = CType(Window.Invoke(New Func(Of Dictionary(Of String, String))(AddressOf State)), Dictionary(Of String, String))
    End Sub

    ''' <summary>Each box's text and each check and radio button's state, by name.</summary>
    Public Function State() As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        Dim record As Action(Of Control) = Sub(parent)
                                               For Each c As Control In parent.Controls
                                                   If TypeOf c Is TextBox Then values(c.Name) = c.Text
                                                   If TypeOf c Is CheckBox Then values(c.Name) = CType(c, CheckBox).Checked
                                                   If TypeOf c Is RadioButton Then values(c.Name) = CType(c, RadioButton).Checked
                                                   record(c)
                                               Next
                                           End Sub
        record(Window)
        Return values
    End Function

    Public Shared Function Data(name As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(App).Assembly.Location), "data", name)
    End Function

    ''' <summary>
    ''' Runs the action on the UI thread. Each modal window it opens is handed to answer (when given)
    ''' or, for a message box, closed; the message boxes' texts are returned.
    ''' </summary>
    Public Function Ui(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim done As New ManualResetEvent(False)
        Dim failure As Exception = Nothing
        Window.BeginInvoke(Sub()
                               Try
                                   action()
                               Catch ex As Exception
                                   failure = ex
                               Finally
                                   done.Set()
                               End Try
                           End Sub)
        Do Until done.WaitOne(50)
            Window.Invoke(Sub()
                              For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.Visible).ToList()
                                  Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                  If text IsNot Nothing Then
                                      texts.Add(text.GetValue(f))
                                      f.Close()
                                  ElseIf answer IsNot Nothing Then
                                      answer(f)
                                  End If
                              Next
                          End Sub)
        Loop
        If failure IsNot Nothing Then Throw failure
        Return texts
    End Function

    ''' <summary>Drops the files on the control as a drag and drop of a user does.</summary>
    Public Function Drop(target As Control, ParamArray files As String()) As List(Of String)
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        Return Ui(Sub() GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args}))
    End Function

    ''' <summary>An answer to a file dialog: notes the file name it offers, then chooses fileName.</summary>
    Public Shared Function Choose(fileName As String, Optional offered As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   Dim nameBox = dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   offered?.Add(nameBox.Text)
                   nameBox.Text = fileName
                   dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Sets the defaults, mm units, Amount 3, collision group 1, a SAT file of the tests' data and a
    ''' new output file, applies change, clicks Analyze &amp; Convert and returns its message boxes, the
    ''' output file and its lines (Nothing when none was written).
    ''' </summary>
    Public Function Generate(change As Action, Optional input As String = "three-cylinders.sat") As (Messages As List(Of String), Output As String, Inp As String())
        Dim output = Path.Combine(Temp, Guid.NewGuid().ToString() & ".inp")
        Dim messages = Ui(Sub()
                              Window.Button_DefaultSettings.PerformClick()
                              Window.RadioButton_Sat_mm.Checked = True
                              Window.TextBox_createParticleAmount.Text = "3"
                              Window.TextBox_CollisionGroup.Text = "1"
                              Window.TextBox_InputFile.Text = Data(input)
                              Window.TextBox_OutputFile.Text = output
                              change()
                              Window.ButtonGenerate.PerformClick()
                          End Sub)
        If Not File.Exists(output) Then Return (messages, output, Nothing)
        Return (messages, output, File.ReadAllText(output).Split({vbCrLf}, StringSplitOptions.None))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Invoke(Sub() Window.Close())
        uiThread.Join()
        Directory.Delete(Temp, True)
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of App)
End Class

''' <summary>Tests of the started program's window, which they share.</summary>
<Collection("App")>
Public MustInherit Class WindowTests
    Protected ReadOnly app As App
    Protected ReadOnly w As Main

    Protected Sub New(app As App)
        Me.app = app
        w = app.Window
    End Sub
End Class
