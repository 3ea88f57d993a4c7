' Runs a Windows Forms front end that turns a SAT input file into an INP output file through the
' Gen class. On load it checks the running version against a remote list of accepted versions. It
' ends the program if the version is not listed or the check fails, and otherwise fills the form
' from stored registry values or the built-in defaults. Settings arrive as CRLF-separated
' name='value' lines from the registry, from //pc_ lines in an INP file or from the default
' string, and loadSettings parses all three. Generate validates paths and numeric fields, copies
' the form values into a fresh Gen and calls Konvert.
Imports System.IO
Imports System.Numerics
Imports System.Net
Imports System.Security
Imports System.Security.Permissions

Public Class Main
    ''' <summary>
    ''' Replaced by a new Gen on every Generate click, so no conversion state carries over from one
    ''' run to the next.
    ''' </summary>
    Private gen As Gen
    ''' <summary>
    ''' Compared by exact, case-sensitive equality against each line of the remote version list, and
    ''' also shown in the window title.
    ''' </summary>
    Public versionname As String = "1.05 (beta)"
    Public builddate As String = "03/2020"

    ''' <summary>
    ''' Control reaches loadRegistrySettings only when the version check passes. Any runtime error
    ''' raised between the On Error GoTo and the reset jumps to updateFehler, which ends the
    ''' program.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OpenFileDialogInput.Title = "Open - SAT-file for input"
        OpenFileDialogInput.Filter = "SAT|*.sat"
        SaveFileDialogOutput.Title = "Save - INP-file for output of generated data"
        SaveFileDialogOutput.Filter = "INP|*.inp"
        AddHandler Button_InputFile.DragEnter, AddressOf Main_DragEnter
        AddHandler Button_InputFile.DragDrop, AddressOf Main_DragDrop
        AddHandler TextBox_InputFile.DragEnter, AddressOf Main_DragEnter
        AddHandler TextBox_InputFile.DragDrop, AddressOf Main_DragDrop
        AddHandler Button_LoadSettings.DragEnter, AddressOf Main_DragEnterSettings
        AddHandler Button_LoadSettings.DragDrop, AddressOf Main_DragDropSettings
        Me.Text = "PartConverter - by Branedex - " + versionname + " - " + builddate

        On Error GoTo updateFehler

        ' The array always holds one spare empty slot at its end. ReDim a(0) creates that first
        ' slot, and each line read fills the spare slot and then adds a new one.
        Dim a() As String
        ReDim a(0)

        Dim req As WebRequest = HttpWebRequest.Create("http://www.branedex.example/software/partconverter/pcv.txt")
        Dim newproxy As New WebProxy("myproxy", 80)
        newproxy.BypassProxyOnLocal = True

        ' A failed request or an unreadable response raises an error here and jumps to
        ' updateFehler.
        Dim stream As Stream = req.GetResponse().GetResponseStream()
        Dim streamReader As New StreamReader(stream)
        Dim line As String = ""
        Dim i As Integer = 0

        ' The loop stops once ReadLine returns Nothing. The counter i is only reused by the For
        ' loop below.
        While (line IsNot Nothing)
            i = i + 1
            line = streamReader.ReadLine()
            If line IsNot Nothing Then
                a(UBound(a)) = line
                ReDim Preserve a(UBound(a) + 1)
            End If
        End While

        ' Drops the trailing spare slot. Example: two lines read leave slots 0..2 filled as line,
        ' line, empty, and the trim leaves 0..1.
        ReDim Preserve a(UBound(a) - 1)

        Dim found As Boolean = False
        For i = 0 To UBound(a)
            If versionname.Equals(a(i)) Then
                found = True
                Exit For
            End If
        Next

        ' End stops the whole application at once, so neither the settings load nor the form runs.
        If found = False Then
            MsgBox("OUTDATED" + vbNewLine + vbNewLine + "Download the newest version from:" + vbNewLine + "http://software.branedex.example")
            End
        End If

        ' The error handler is switched off first, so an error in loadRegistrySettings is not
        ' reported as a failed version check.
        On Error GoTo 0
        loadRegistrySettings()
        Exit Sub

updateFehler:
        MsgBox("Version check unsuccessful" + vbNewLine + vbNewLine + "Software may be out of date." + vbNewLine + "Enable internet access for version check or check manually on:" + vbNewLine + "http://software.branedex.example")
        End
        On Error GoTo 0
    End Sub

    'MAIN
    Private Sub Main_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter
        ' Only file-drop data gets a drop effect, so any other kind of drag is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub Main_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop
        ' UBound of 0 means exactly one dropped file, and only that case is accepted.
        Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
        If UBound(files) = 0 Then
            SetInputFilePath(files.First())
        Else
            MsgBox("Only one file allowed.")
        End If
    End Sub

    Private Sub ButtonInputFile_Click(sender As Object, e As EventArgs) Handles Button_InputFile.Click
        If (OpenFileDialogInput.ShowDialog() = DialogResult.OK) Then
            SetInputFilePath(OpenFileDialogInput.FileName)
        End If
    End Sub

    Private Sub SetInputFilePath(input As String)
        ' The extension is taken as the text from the last dot to the end. Example: "part.SAT" has
        ' Len 8 and its last dot at 5, so Right takes 8-5+1=4 characters, ".SAT", which matches
        ' without regard to case. A name with no dot makes Right take the whole string.
        If Not Strings.Right(input, Len(input) - InStrRev(input, ".") + 1).Equals(".sat", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Only SAT-files allowed.")
        Else
            TextBox_InputFile.Text = input
            ' Placing the caret past the end scrolls the box so the end of a long path stays
            ' visible.
            TextBox_InputFile.Select(TextBox_InputFile.Text.Length + 1, 1)
            ' The output path defaults to the input path with .inp in the same folder. If that
            ' file exists, -1, -2 and so on are appended until a free name is found. Example: with
            ' part.inp and part-1.inp present, the result is part-2.inp.
            Dim o = Strings.Left(input, InStrRev(input, ".") - 1) + ".inp"
            If My.Computer.FileSystem.FileExists(o) Then
                Dim i = 1
                While My.Computer.FileSystem.FileExists(o)
                    o = Strings.Left(input, InStrRev(input, ".") - 1) & "-" & i & ".inp"
                    i = i + 1
                End While
            End If
            TextBox_OutputFile.Text = o
            TextBox_OutputFile.Select(TextBox_OutputFile.Text.Length + 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Also handles the form's own DragEnter through its Handles clause, and Main_Load attaches it
    ''' to Button_LoadSettings.
    ''' </summary>
    Private Sub Main_DragEnterSettings(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it is wired only to Button_LoadSettings in Main_Load.
    ''' </summary>
    Private Sub Main_DragDropSettings(sender As Object, e As DragEventArgs)
        Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
        If UBound(files) = 0 Then
            readSettingsFile(files.First())
        Else
            MsgBox("Only one file allowed.")
        End If
    End Sub

    Private Sub Button_LoadSettings_Click(sender As Object, e As EventArgs) Handles Button_LoadSettings.Click
        If (OpenFileDialogLoadSettings.ShowDialog() = DialogResult.OK) Then
            readSettingsFile(OpenFileDialogLoadSettings.FileName)
        End If
    End Sub

    Private Sub readSettingsFile(pfad As String)
        ' Uses the same last-dot extension test as SetInputFilePath, here requiring .inp.
        If Not Strings.Right(pfad, Len(pfad) - InStrRev(pfad, ".") + 1).Equals(".inp", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("Only INP-files allowed.")
        Else
            Dim temp As String
            Dim chunk As String
            Dim reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(pfad)
            temp = ""
            While Not reader.EndOfStream
                chunk = reader.ReadLine()
                ' Removes every space, including those inside quoted values, so a prefix written
                ' as "my part" is loaded as "mypart".
                While chunk.Contains(" ")
                    chunk = chunk.Replace(" ", "")
                End While
                ' Only lines starting with //pc_ in any case count as settings. The prefix is cut
                ' off and the rest lowercased. Example: "// PC_startID = '5'" becomes
                ' "//PC_startID='5'" and then "startid='5'".
                If Strings.Left(chunk, 5).Equals("//pc_", StringComparison.OrdinalIgnoreCase) Then
                    chunk = Strings.Right(chunk.ToLower, Len(chunk) - 5)
                    If Not temp.Equals("") Then
                        temp = temp + vbCrLf + chunk
                    Else
                        temp = chunk
                    End If
                End If
            End While
            reader.Close()
            If Not temp.Equals("") Then
                loadSettings(temp)
            Else
                MsgBox("No content to load settings found in this file.")
            End If
        End If
    End Sub

    Private Sub Button_DefaultSettings_Click(sender As Object, e As EventArgs) Handles Button_DefaultSettings.Click
        ' Uses the same name='value' line format that loadSettings parses, and it is also the
        ' fallback when the registry holds nothing.
        loadSettings("satFileUnits='m'" + vbCrLf +
                     "limitDiameter='0.2'" + vbCrLf +
                     "limitAmount='1'" + vbCrLf +
                     "startID='1'" + vbCrLf +
                     "overwriteRGB='0;192;192;192'" + vbCrLf +
                     "overwritePartNames='1'" + vbCrLf +
                     "namePrefixSufix=';'" + vbCrLf +
                     "groupSameCylinders='1'" + vbCrLf +
                     "additionalSettings='a;10;5;5;0.0001;abs;0;0'")
    End Sub

    ''' <summary>
    ''' Each name in reg is read from the current user's registry key, and missing values are
    ''' skipped. When some names are found, only those are applied and the other controls keep their
    ''' current values. When none are found, the defaults button is clicked instead.
    ''' </summary>
    Private Sub loadRegistrySettings()
        Dim temp As String = ""
        Dim chunk As String
        Dim reg As String() = {"satFileUnits", "limitDiameter", "limitAmount", "startID", "overwriteRGB", "overwritePartNames", "namePrefixSufix", "groupSameCylinders", "additionalSettings"}
        Dim i As Integer

        For i = 0 To UBound(reg)
            chunk = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Branedex\PartConverter", reg(i), Nothing)
            If chunk IsNot Nothing Then
                If Not temp.Equals("") Then
                    temp = temp + vbCrLf + reg(i) + "='" + chunk + "'"
                Else
                    temp = reg(i) + "='" + chunk + "'"
                End If
            End If
        Next

        If Not temp.Equals("") Then
            loadSettings(temp)
        Else
            Button_DefaultSettings.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The whole text is lowercased first, so names match the lowercase Case labels. This also
    ''' lowercases free-text values such as the name prefix and suffix.
    ''' </summary>
    Private Sub loadSettings(text As String)
        Dim settings(0 To 0, 0 To 0) As String
        Dim settingSplit() As String
        settingSplit = Split(text.ToLower, vbCrLf)

        'verify expressions
        ReDim settings(UBound(settingSplit), 1)
        Dim i As Integer
        For i = 0 To UBound(settingSplit)
            ' The name is the text before the first "=" and the value is the text between the
            ' first "='" and the next "'". Example: "limitdiameter='0.2'" gives the name
            ' "limitdiameter" and the value "0.2". Each line must contain both "=" and a quoted
            ' value.
            settings(i, 0) = Strings.Left(settingSplit(i), InStr(settingSplit(i), "=") - 1)
            settings(i, 1) = Mid(settingSplit(i), InStr(settingSplit(i), "='") + 2)
            settings(i, 1) = Strings.Left(settings(i, 1), InStr(settings(i, 1), "'") - 1)
        Next

        ' A recognised name sets its controls, and any other name only shows a message. Processing
        ' goes on with the next line in both cases.
        For i = 0 To UBound(settings)
            Select Case settings(i, 0)
                Case "satfileunits"
                    Select Case settings(i, 1)
                        Case "mm"
                            RadioButton_Sat_mm.Checked = True
                        Case "m"
                            RadioButton_Sat_m.Checked = True
                        Case Else
                            MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                    End Select
                Case "limitdiameter"
                    ' The value goes through toDbl and then P, so the text box always gets a dot
                    ' separator. Example: "0,2" is read as 0.2 and shown as "0.2".
                    TextBox_createPartDiameter.Text = P(toDbl(settings(i, 1)))
                Case "limitamount"
                    TextBox_createParticleAmount.Text = P(toDbl(settings(i, 1)))
                Case "startid"
                    TextBox_StartID.Text = CInt(settings(i, 1))
                Case "overwritergb"
                    ' Reusing settingSplit as scratch leaves the loop unaffected, because the loop
                    ' runs over settings, whose bounds were fixed earlier.
                    settingSplit = Split(settings(i, 1), ";")
                    ' Expects four fields, flag;r;g;b, as in "0;192;192;192". A bad flag only
                    ' shows a message, and the colour boxes are still filled.
                    If UBound(settingSplit) = 3 Then
                        Select Case settingSplit(0)
                            Case "0"
                                CheckBox_OverwriteColour.Checked = False
                            Case "1"
                                CheckBox_OverwriteColour.Checked = True
                            Case Else
                                MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                        End Select
                        TextBox_r.Text = P(toDbl(settingSplit(1)))
                        TextBox_g.Text = P(toDbl(settingSplit(2)))
                        TextBox_b.Text = P(toDbl(settingSplit(3)))
                    Else
                        MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                    End If
                Case "overwritepartnames"
                    Select Case settings(i, 1)
                        Case "0"
                            CheckBox_removeExistingPartName.Checked = False
                        Case "1"
                            CheckBox_removeExistingPartName.Checked = True
                        Case Else
                            MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                    End Select
                Case "nameprefixsufix"
                    settingSplit = Split(settings(i, 1), ";")
                    ' Needs exactly two fields. A lone ";" gives two empty strings and clears both
                    ' name boxes.
                    If UBound(settingSplit) = 1 Then
                        TextBox_partNamePre.Text = settingSplit(0)
                        TextBox_partNameSu.Text = settingSplit(1)
                    Else
                        MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                    End If
                Case "groupsamecylinders"
                    Select Case settings(i, 1)
                        Case "0"
                            CheckBox_groupSameZyl.Checked = False
                        Case "1"
                            CheckBox_groupSameZyl.Checked = True
                        Case Else
                            MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                    End Select
                Case "additionalsettings"
                    settingSplit = Split(settings(i, 1), ";")
                    ' The first field "a" tags the layout of the additional settings. Any other
                    ' tag is rejected as a version mismatch, and tag "a" must have eight fields in
                    ' total.
                    If settingSplit(0) = "a" Then
                        If UBound(settingSplit) = 7 Then
                            TextBox_Round_Input.Text = CInt(settingSplit(1))
                            TextBox_Round_WriteM.Text = CInt(settingSplit(2))
                            TextBox_Round_WriteDeg.Text = CInt(settingSplit(3))
                            TextBox_ConeAxisTolerance.Text = P(toDbl(settingSplit(4)))
                            ' Selects the radius mode only. Both the relative and the absolute
                            ' text boxes are filled whatever the mode.
                            Select Case settingSplit(5)
                                Case "rel"
                                    RadioButton_radii_relative.Checked = True
                                Case "abs"
                                    RadioButton_radii_absolut.Checked = True
                                Case Else
                                    MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                            End Select
                            TextBox_radii_relative.Text = P(toDbl(settingSplit(6)))
                            TextBox_radii_absolut.Text = P(toDbl(settingSplit(7)))
                        Else
                            MsgBox("No such settings for " + settings(i, 0) + " : " + settings(i, 1))
                        End If
                    Else
                        MsgBox("Can't load additional settings (version not matching) " + settings(i, 0) + " : " + settings(i, 1))
                    End If
                Case Else
                    MsgBox("Can't read setting expression: " + settings(i, 0))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Prefills the save dialog from the current text only when the path passes
    ''' IsValidFileNameOrPath and the permission demand. Otherwise the dialog opens with whatever it
    ''' last held.
    ''' </summary>
    Private Sub ButtonOutputFile_Click(sender As Object, e As EventArgs) Handles ButtonOutputFile.Click

        Dim flag As Boolean = False

        If IsValidFileNameOrPath(TextBox_OutputFile.Text) Then
            Dim permSet As New PermissionSet(Permissions.PermissionState.Unrestricted)
            permSet.AddPermission(New FileIOPermission(FileIOPermissionAccess.AllAccess, TextBox_OutputFile.Text))
            permSet.AddPermission(New FileIOPermission(FileIOPermissionAccess.AllAccess, System.IO.Path.GetDirectoryName(TextBox_OutputFile.Text)))
            Try
                ' Any exception here, such as one from an unusable directory part, sets flag and
                ' skips the prefill.
                permSet.Demand()
            Catch exception1 As System.Security.SecurityException
                flag = True
            Catch exception2 As Exception
                flag = True
            End Try
        Else
            flag = True
        End If

        If flag = False Then
            SaveFileDialogOutput.InitialDirectory = System.IO.Path.GetDirectoryName(TextBox_OutputFile.Text)
            SaveFileDialogOutput.FileName = Path.GetFileName(TextBox_OutputFile.Text)
        End If
        ' The dialog's result is not examined, so after Cancel the FileName the dialog already
        ' held, prefilled or previous, is written back.
        SaveFileDialogOutput.ShowDialog()
        If SaveFileDialogOutput.FileName <> "" Then
            TextBox_OutputFile.Text = SaveFileDialogOutput.FileName
        End If
    End Sub

    'Tools
    Public Function IsValidFileNameOrPath(ByVal name As String) As Boolean
        ' Or evaluates both sides, and in VB a Nothing string compares equal to "", so a Nothing
        ' name returns False without an error.
        If name Is Nothing Or name = "" Then
            Return False
        End If

        For Each badChar As Char In System.IO.Path.GetInvalidPathChars
            If InStr(name, badChar) > 0 Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Replaces both "." and "," with the current culture's decimal separator, and assigning the
    ''' string to the Double result converts it under that culture. Example: in a comma culture,
    ''' "1.5" and "1,5" both become "1,5" and then 1.5. Grouping separators are therefore read as
    ''' decimal points.
    ''' </summary>
    Public Function toDbl(s As String) As Double
        toDbl = Replace(Replace(s, ".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, 1, -1, CompareMethod.Binary), ",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, 1, -1, CompareMethod.Binary)
    End Function


    ''' <summary>
    ''' Every check returns before Konvert, leaving gen only partly filled. The order matters: paths
    ''' are checked first, then start ID and collision group.
    ''' </summary>
    Private Sub ButtonGenerate_Click(sender As Object, e As EventArgs) Handles ButtonGenerate.Click
        gen = New Gen

        gen.pfadOpen = TextBox_InputFile.Text
        gen.pfadSave = TextBox_OutputFile.Text

        'Security checks applied:

        'Validate sat-file input
        If Not My.Computer.FileSystem.FileExists(gen.pfadOpen) Then
            MsgBox("ABORTED: Input - SAT-File not valid.")
            Exit Sub
        End If

        ' Runs the same path validity and permission checks as the output button, but here any
        ' failure aborts generation.
        If IsValidFileNameOrPath(gen.pfadSave) Then
            'Validate inp-file output
            Dim permSet As New PermissionSet(Permissions.PermissionState.Unrestricted)
            permSet.AddPermission(New FileIOPermission(FileIOPermissionAccess.AllAccess, gen.pfadSave))
            permSet.AddPermission(New FileIOPermission(FileIOPermissionAccess.AllAccess, System.IO.Path.GetDirectoryName(gen.pfadSave)))
            Try
                permSet.Demand()
            Catch exception1 As System.Security.SecurityException
                MsgBox("ABORTED: Output - INP-File not accessible.")
                Exit Sub
            Catch exception2 As Exception
                MsgBox("ABORTED: Output - INP-File not accessible.")
                Exit Sub
            End Try

            'Ask: overwrite file
            If My.Computer.FileSystem.FileExists(gen.pfadSave) Then
                ' OK goes on and overwrites the file, while Cancel aborts before any setting is
                ' copied.
                If MessageBox.Show("Output - INP-File exists! Overwrite?",
                "Overwrite Output - INP-File", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
        Else
            MsgBox("ABORTED: Output - INP-File not valid.")
            Exit Sub
        End If

        'Select length unit of input file
        If RadioButton_Sat_m.Checked = True Then
            ' The factor is 1 for metre input and 1000 for millimetre input. createPartDiameter is
            ' multiplied by it below. Example: 0.2 becomes 200 for mm input.
            gen.unitConvert = 1
        Else
            gen.unitConvert = 1000
        End If

        'start-id-nr.
        gen.startID = If(IsNumeric(TextBox_StartID.Text), CInt(TextBox_StartID.Text), -1)
        ' Non-numeric text is mapped to -1, so one message covers both bad text and negative
        ' numbers.
        If gen.startID < 0 Then
            MsgBox("ABORTED: Start-ID-Nr. must be >=0")
            Exit Sub
        End If

        'Collision group
        gen.collisionGroup = If(IsNumeric(TextBox_CollisionGroup.Text), CInt(TextBox_CollisionGroup.Text), -1)
        If gen.collisionGroup < 0 Then
            MsgBox("ABORTED: Collision Group must be >=0")
            Exit Sub
        End If

        ''Overwrite cylinder colour option
        If CheckBox_OverwriteColour.Checked Then
            ' Vector3 holds Single components, so the Double colour values are narrowed. Setting
            ' all three to -1 marks that no colour override applies.
            gen.overwriteColour = New Vector3(toDbl(TextBox_r.Text), toDbl(TextBox_g.Text), toDbl(TextBox_b.Text))
        Else
            gen.overwriteColour = New Vector3(-1, -1, -1)
        End If

        ''Rounding Input
        gen.roundReadValues = CInt(TextBox_Round_Input.Text)

        ''Rounding Output
        gen.roundWriteValuesMeter = CInt(TextBox_Round_WriteM.Text)
        ' These rounding fields have no IsNumeric check, so they must hold integer text before
        ' Generate is clicked.
        gen.roundWriteValuesDegree = CInt(TextBox_Round_WriteDeg.Text)

        ''Concentricity tolerance
        gen.coneAxisTolerance = toDbl(TextBox_ConeAxisTolerance.Text)
        If RadioButton_radii_absolut.Checked Then
            gen.roundRadiusRelative = False
        Else
            gen.roundRadiusRelative = True
        End If
        ' Only the text box for the selected radius mode is read.
        gen.roundRadiusValue = toDbl(If(gen.roundRadiusRelative, TextBox_radii_relative, TextBox_radii_absolut).Text)

        'Create Part instead of particles
        gen.createPartDiameter = toDbl(TextBox_createPartDiameter.Text) * gen.unitConvert
        gen.createParticleAmount = toDbl(TextBox_createParticleAmount.Text)

        'Cylinder exists within SAT-File (description name)
        gen.removeExistingPartname = CheckBox_removeExistingPartName.Checked

        'Group same cylinder
        gen.groupSameZyl = CheckBox_groupSameZyl.Checked

        'Name prefix and sufix
        gen.partnamePre = TextBox_partNamePre.Text
        gen.partnameSu = TextBox_partNameSu.Text

        'Number of cylinder surfaces
        gen.numberZylFlaechen = toDbl(TextBox_numberZylFlaechen.Text)

        gen.materialCylinder = TextBox_materialCylinder.Text

        'Show or hide cylinder
        If CheckBox_showCylinder.Checked Then
            ' The flag is handed to Gen as 1 or 0 rather than as a Boolean.
            gen.showCylinder = 1
        Else
            gen.showCylinder = 0
        End If

        'convert
        gen.Konvert()

    End Sub

    Private Sub Button_AditionalSettings2_Click(sender As Object, e As EventArgs) Handles Button_AditionalSettings2.Click
        ' Switches between the expanded height of 590 and the compact height of 436. Any other
        ' size, such as one left by a manual resize, goes to 590.
        If Me.Size.Equals(New Size(640, 590)) Then
            Me.Size = New Size(640, 436)
        Else
            Me.Size = New Size(640, 590)
        End If
    End Sub

    Private Sub Button_Help_Click(sender As Object, e As EventArgs) Handles Button_Help.Click
        MsgBox("Usage, examples and more:" + vbCrLf +
               "http://software.branedex.example" + vbCrLf & vbCrLf &
               "Convert CAD cylinder assembly models (exported from AutoDesk(R) Inventor(R) as SAT-File) for the use in ThreeParticle/CAE by Becker3D." + vbCrLf &
               "3rd party software see also: www.becker3d.com" + vbCrLf & vbCrLf &
               "This software is licensed; see license agreement for details.")
    End Sub

    Private Sub Button_License_Click(sender As Object, e As EventArgs) Handles Button_License.Click

        ' A zero rectangle at the client origin, converted to screen coordinates, gives the
        ' top-left corner of the client area. The license window opens 5 pixels right of and below
        ' that point.
        Dim r As New Rectangle(0, 0, 0, 0)

        r = Me.RectangleToScreen(r)

        license.StartPosition = FormStartPosition.Manual
        license.Location = New Point(r.Left + 5, r.Bottom + 5)
        license.Show()
    End Sub

    Private Sub CheckBox_OverwriteColour_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_OverwriteColour.CheckedChanged
        ' The colour boxes can be edited only while the override is checked, matching when
        ' Generate reads them.
        If CheckBox_OverwriteColour.Checked Then
            TextBox_r.Enabled = True
            TextBox_g.Enabled = True
            TextBox_b.Enabled = True
        Else
            TextBox_r.Enabled = False
            TextBox_g.Enabled = False
            TextBox_b.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Formats D under the current culture and swaps a comma for a dot, so values shown on the form
    ''' use dots. A negative zero, formatted as "-0", is normalised to "0".
    ''' </summary>
    Function P(D As Double) As String
        P = Replace(D.ToString(), ",", ".")
        If P = "-0" Then P = "0"
    End Function
End Class
