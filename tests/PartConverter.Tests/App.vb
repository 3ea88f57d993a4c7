Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts PartConverter once for all tests, through its own entry point on an STA thread as the
''' program starts, runs test actions on its UI thread and closes the message boxes they raise.
''' </summary>
Public Class App
    Implements IDisposable

    Public ReadOnly Window As Main
    ''' <summary>Each box's text and each check and radio button's state, by name, as the window started.</summary>
    Public ReadOnly AtStart As New Dictionary(Of String, String)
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
        Window.Invoke(New MethodInvoker(Sub() Record(Window)))
    End Sub

    Private Sub Record(parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is TextBox Then AtStart(c.Name) = c.Text
            If TypeOf c Is CheckBox Then AtStart(c.Name) = CType(c, CheckBox).Checked
            If TypeOf c Is RadioButton Then AtStart(c.Name) = CType(c, RadioButton).Checked
            Record(c)
        Next
    End Sub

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

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Invoke(Sub() Window.Close())
        uiThread.Join()
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of App)
End Class
