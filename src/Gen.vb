' Converts a text model file into a script of cylinder commands. It reads every cone-surface
' record and ties to it a part-name row, a colour row and two ellipse-curve rows through shared
' "$" references. From these it computes a centre, axis, mean radius, height and colour for each
' cylinder. Konvert runs the steps in a fixed order, and each step fills private arrays that the
' next one reads: zyl, then zylInfo, then zylPtc and zylPrt, with partNames used for naming. The
' public settings fields must be set before Konvert is called. Lengths are divided by unitConvert
' and rounded before writing, and angles are written in degrees.
Imports System.Numerics
Imports System.Math
Imports System.Globalization
Public Class Gen
    ''' <summary>
    ''' A part name read from a part attribute row, and how many rows carried that name; once
    ''' reading is done, i is the total count.
    ''' </summary>
    Private Structure StringCounter
        Dim s As String
        Dim i As Integer
    End Structure


    ''' <summary>
    ''' Token arrays for one cone: its own row, the references that link other rows to it, and
    ''' copies of its part, colour and two ellipse rows. Each copied array holds exactly the
    ''' non-empty cells of its row.
    ''' </summary>
    Private Structure SatLine
        Dim coneLine() As String
        ''' <summary>
        ''' References that identify the cone's loop and related attribute rows; a part row is
        ''' attached when the row after it names one of them.
        ''' </summary>
        Dim IDs() As String
        ''' <summary>
        ''' References from the loop row and from the coedge rows following the cone; an ellipse is
        ''' attached when its coedges share one of them.
        ''' </summary>
        Dim coIDs() As String
        Dim partLine() As String
        Dim rgbLine() As String
        Dim ell1Line() As String
        Dim ell2Line() As String
    End Structure

    ''' <summary>
    ''' One cylinder in input units: centre point, the vector between the two ellipse points, mean
    ''' radius, height (or -1 for an unusable cone), Euler angles in radians and a colour in 0..255.
    ''' </summary>
    Private Structure Zylinder
        Dim partname As String
        Dim partnum As Integer
        ''' <summary>
        ''' Running number inside the group of cylinders with the same rounded radius and height,
        ''' set by CalculateInfo.
        ''' </summary>
        Dim partnum2 As Integer
        Dim cylPoint As Vector3
        Dim vell12Axis As Vector3
        Dim radius As Double
        Dim hoehe As Double
        Dim winkel As Vector3
        Dim rgb As Vector3
    End Structure

    ''' <summary>
    ''' A size group: radius d1 and height d2 in metres, rounded to roundWriteValuesMeter, member
    ''' count i, and type True when the group is written as particles.
    ''' </summary>
    Private Structure InfoCount
        Dim d1 As Double
        Dim d2 As Double
        Dim i As Integer
        Dim type As Boolean
    End Structure

    ''' <summary>
    ''' One entry per cone record, in cone order until SortArray reorders it.
    ''' </summary>
    Private zyl() As Zylinder
    ''' <summary>
    ''' Copies from zyl, split by SplitArray; each stays Nothing when no cylinder falls into it.
    ''' </summary>
    Private zylPtc() As Zylinder
    Private zylPrt() As Zylinder
    Private zylInfo() As InfoCount
    Private partNames() As StringCounter
    Public pfadOpen As String
    Public pfadSave As String
    Public numberZylFlaechen As Integer
    Public materialCylinder As String
    Public showCylinder As Integer

    Public removeExistingPartname As Boolean
    Public groupSameZyl As Boolean
    Public partnamePre As String
    Public partnameSu As String
    Public roundReadValues As Integer
    Public roundWriteValuesMeter As Integer
    Public roundWriteValuesDegree As Integer

    Public kleineWinkel As Double
    ''' <summary>
    ''' Divisor from input lengths to metres; the header names only 1 (metres) and 1000
    ''' (millimetres).
    ''' </summary>
    Public unitConvert As Integer
    ''' <summary>
    ''' In input units; cylinders with a diameter below it become particles, and -1 switches this
    ''' test off.
    ''' </summary>
    Public createPartDiameter As Double
    Public startID As Integer
    Public collisionGroup As Integer
    ''' <summary>
    ''' A size group with at least this many members becomes particles; zero or less switches this
    ''' test off.
    ''' </summary>
    Public createParticleAmount As Integer
    ''' <summary>
    ''' (-1,-1,-1) keeps the colour read from the file; any other value is used for every cylinder.
    ''' </summary>
    Public overwriteColour As Vector3
    Public roundRadiusRelative As Boolean
    Public roundRadiusValue As Double
    ''' <summary>
    ''' One threshold, used both for differences between unit direction vectors and for radius
    ''' differences in input units.
    ''' </summary>
    Public coneAxisTolerance As Double


    ''' <summary>
    ''' The order matters: SortArray must run before CalculateInfo so that partnum2 follows size
    ''' order. CalculateInfo must run before SplitArray, which looks up group counts. Angles are
    ''' computed on the split copies, which WriteToFile then prints.
    ''' </summary>
    Public Sub Konvert()

        ReadAndAnalyzeFile()
        SortArray()
        CalculateInfo()
        SplitArray()
        calcAxisOfCylinders()

        WriteToFile()

        ' Shown even after earlier warnings, since every problem found is only reported and
        ' processing goes on.
        MsgBox("Generation finished.")
    End Sub

    ''' <summary>
    ''' Builds a token table from the file and gathers, for each cone-surface row, the rows tied to
    ''' it by "$" references, then fills zyl. Each attached row has its cells cleared, so no row is
    ''' attached twice. Problems are reported in message boxes and parsing continues.
    ''' </summary>
    Private Sub ReadAndAnalyzeFile()

        Dim input As String = My.Computer.FileSystem.ReadAllText(pfadOpen)

        ' Repeats until no double space is left, so every run of spaces becomes one and splitting
        ' on a single space yields no empty tokens inside a row.
        Do Until Not input.Contains("  ") : input = input.Replace("  ", " ") : Loop
        ' Drops leading and trailing spaces and a "#" at line end, so the last token of a row is a
        ' real value; lowercasing makes the record-name comparisons below case-insensitive.
        input = input.Replace(vbCrLf + " ", vbCrLf) : input = input.Replace("#" + vbCrLf, vbCrLf) : input = input.Replace(" " + vbCrLf, vbCrLf)
        input = input.ToLower()

        Dim maxAnzahlLeerzeichen As Integer
        Dim namePart As String
        Dim i, j, k, l As Integer

        Dim ausgabe() As String
        ReDim partNames(0)

        ' Splitting on CR and then removing LF handles both CRLF and bare CR line ends.
        ausgabe = input.Split(CChar(vbCr))

        For i = 0 To UBound(ausgabe)
            ausgabe(i) = ausgabe(i).Replace(vbLf, "")
        Next

        For i = 0 To UBound(ausgabe)
            ' Spaces are counted before the name rewrite; that rewrite turns spaces inside the
            ' name into tabs, so a row never ends up with more tokens than counted here.
            Dim count = CountSpaces(ausgabe(i))
            If count > maxAnzahlLeerzeichen Then maxAnzahlLeerzeichen = count

            'ersetze part-attribut
            If InStr(ausgabe(i), "|:|") Then


                ' Cuts the row at "|:|", then at its last "." when there is one.
                ausgabe(i) = Left(ausgabe(i), InStr(ausgabe(i), "|:|") - 1)
                If InStr(ausgabe(i), ".") > 0 Then
                    ausgabe(i) = Left(ausgabe(i), InStrRev(ausgabe(i), ".") - 1)
                End If

                ' The name is everything after the first space that follows the last "@"; the code
                ' relies on the row having "@" with a space after it. Example: "... @7 bolt m8"
                ' gives "bolt m8".
                namePart = Right(ausgabe(i), Len(ausgabe(i)) - InStr(InStrRev(ausgabe(i), "@"), ausgabe(i), " "))

                ' Removes the name but keeps the space before it, so the rewritten name is
                ' appended as the last token.
                ausgabe(i) = Left(ausgabe(i), ausgabe(i).Length - namePart.Length)
                If InStr(namePart, "*") > 0 Then
                    ' Only the text after the last "*" is kept as the name.
                    namePart = Right(namePart, Len(namePart) - InStrRev(namePart, "*"))
                End If


                ' partNames always ends with one empty slot. Reaching that slot means the name is
                ' new, so the slot is filled with count 1 and a new empty slot is added. On exit,
                ' j is the index of the entry that was used.
                For j = 0 To UBound(partNames)
                    If j = UBound(partNames) Then
                        partNames(UBound(partNames)).s = namePart
                        partNames(UBound(partNames)).i = 1
                        ReDim Preserve partNames(UBound(partNames) + 1)
                        Exit For
                    ElseIf partNames(j).s = namePart Then
                        partNames(j).i += 1
                        Exit For
                    End If
                Next


                ' Spaces in the name become tabs so the name stays one token, and ":#n" records
                ' its occurrence number. Example: the second "bolt m8" becomes "bolt<tab>m8:#2".
                ausgabe(i) = ausgabe(i) & namePart.Replace(" ", vbTab) & ":#" & partNames(j).i

            End If

        Next

        ' Drops the empty slot; with no part rows the array becomes empty.
        ReDim Preserve partNames(UBound(partNames) - 1)

        Dim file(,) As String
        ' Columns are the highest space count plus one, the largest token count of any row. Cells
        ' start as "", so the first empty cell marks the end of a row in every scan below.
        ReDim file(UBound(ausgabe), maxAnzahlLeerzeichen)
        For i = 0 To UBound(file)
            For j = 0 To UBound(file, 2)
                file(i, j) = ""
            Next
        Next

        For i = 0 To UBound(ausgabe)
            Dim a() As String
            a = ausgabe(i).Split(" ")
            For j = 0 To UBound(a)
                file(i, j) = a(j)
            Next
        Next
        ' cones keeps one trailing empty slot, which the next cone-surface row fills and which is
        ' removed after the loop.
        Dim cones() As SatLine
        ReDim cones(0)

        For i = 0 To UBound(file)

            ' Neighbouring rows are read by offset: the loop row directly above, an optional face
            ' row two above, and the coedge rows directly below.
            If file(i, 0) = "cone-surface" Then


                ' Only a warning; the row above is still read as the loop row.
                If Not file(i - 1, 0).Equals("loop") Then

                    MsgBox("Zeile vor cone-surface ist nicht loop")

                End If

                ReDim cones(UBound(cones)).IDs(0)

                ' Finds the last non-empty cell of the loop row; that token becomes the cone's
                ' first ID.
                For j = 0 To UBound(file, 2)
                    If file(i - 1, j) = "" Then
                        j -= 1
                        Exit For
                    End If
                Next
                cones(UBound(cones)).IDs(0) = file(i - 1, j)

                ReDim cones(UBound(cones)).coIDs(0)
                ' Collects the distinct "$" tokens of the loop row other than "$-1", stopping at
                ' the token equal to the row's last one. The GoTo skips a token already listed,
                ' and coIDs keeps a trailing empty slot while it grows.
                For j = 1 To UBound(file, 2)
                    If file(i - 1, j).Equals(cones(UBound(cones)).IDs(0)) Then Exit For
                    If InStr(file(i - 1, j), "$") And Not file(i - 1, j).Equals("$-1") Then
                        For k = 0 To UBound(cones(UBound(cones)).coIDs)
                            If Not cones(UBound(cones)).coIDs(k) = Nothing Then
                                If cones(UBound(cones)).coIDs(k).Equals(file(i - 1, j)) Then
                                    GoTo nextConeCoedgeID
                                End If
                            End If
                        Next
                        cones(UBound(cones)).coIDs(UBound(cones(UBound(cones)).coIDs)) = file(i - 1, j)
                        ReDim Preserve cones(UBound(cones)).coIDs(UBound(cones(UBound(cones)).coIDs) + 1)
                    End If
nextConeCoedgeID:
                Next


                ' Distinct "$" tokens of the coedge rows directly below the cone row; the loop
                ' stops at the first row that does not start with "coedge".
                Dim coedgeIDs(0) As String
                j = 1
                Do While file(i + j, 0) = "coedge"
                    For k = 1 To UBound(file, 2)
                        If InStr(file(i + j, k), "$") And Not file(i + j, k).Equals("$-1") Then
                            For l = 0 To UBound(coedgeIDs)
                                If Not coedgeIDs(l) = Nothing Then
                                    If coedgeIDs(l).Equals(file(i + j, k)) Then
                                        GoTo nextCoedgeID
                                    End If
                                End If
                            Next
                            coedgeIDs(UBound(coedgeIDs)) = file(i + j, k)
                            ReDim Preserve coedgeIDs(UBound(coedgeIDs) + 1)
                        End If
nextCoedgeID:
                    Next
                    j += 1
                Loop
                ' Removes the trailing empty slot unless nothing was found; in that case
                ' coedgeIDs(0) stays Nothing, which the merge below tests.
                If UBound(coedgeIDs) > 0 Then ReDim Preserve coedgeIDs(UBound(coedgeIDs) - 1)


                ' Every loop row in the file that mentions one of these coedge references adds its
                ' last token to IDs, once.
                For j = 0 To UBound(file)
                    If file(j, 0) = "loop" Then

                        For k = 1 To UBound(file, 2)
                            For l = 0 To UBound(coedgeIDs)
                                If file(j, k).Equals(coedgeIDs(l)) Then

                                    ' a becomes the index of this loop row's last non-empty cell.
                                    Dim a As Integer = 0
                                    For i2 = 0 To UBound(file, 2)
                                        If file(j, i2) = "" Then
                                            a = i2 - 1
                                            Exit For
                                        End If
                                    Next

                                    For d = 0 To UBound(cones(UBound(cones)).IDs)
                                        If cones(UBound(cones)).IDs(d).Equals(file(j, a)) Then
                                            GoTo nextLoop
                                        End If
                                    Next
                                    ReDim Preserve cones(UBound(cones)).IDs(UBound(cones(UBound(cones)).IDs) + 1)
                                    cones(UBound(cones)).IDs(UBound(cones(UBound(cones)).IDs)) = file(j, a)

                                End If
nextLoop:
                            Next
                        Next
                    End If
                Next

                ' Merges the coedge references into coIDs without duplicates, then drops the empty
                ' slot. When no coedge rows follow, coIDs keeps its empty trailing slot.
                If Not coedgeIDs(0) = Nothing Then
                    For k = 0 To UBound(coedgeIDs)


                        For l = 0 To UBound(cones(UBound(cones)).coIDs)
                            If Not cones(UBound(cones)).coIDs(l) = Nothing Then
                                If cones(UBound(cones)).coIDs(l).Equals(coedgeIDs(k)) Then
                                    GoTo nextCoIDs
                                End If
                            End If
                        Next
                        cones(UBound(cones)).coIDs(UBound(cones(UBound(cones)).coIDs)) = coedgeIDs(k)
                        ReDim Preserve cones(UBound(cones)).coIDs(UBound(cones(UBound(cones)).coIDs) + 1)
nextCoIDs:
                    Next

                    ReDim Preserve cones(UBound(cones)).coIDs(UBound(cones(UBound(cones)).coIDs) - 1)
                End If


                ' When a face row sits two rows above, other face rows that share one of its
                ' references and are preceded by a dxid-attrib row containing "@" add that
                ' attribute row's references to IDs.
                If file(i - 2, 0).Equals("face") Then
                    Dim iDFace(0) As String

                    For j = 1 To UBound(file, 2)
                        If InStr(file(i - 2, j), "$") And Not file(i - 2, j).Equals("$-1") Then
                            iDFace(UBound(iDFace)) = file(i - 2, j)
                            ReDim Preserve iDFace(UBound(iDFace) + 1)
                        End If
                    Next
                    ' With no references found, iDFace becomes empty and the Do loop below never
                    ' runs.
                    ReDim Preserve iDFace(UBound(iDFace) - 1)
                    Dim r As Boolean
                    For j = 1 To UBound(file)
                        ' Starting j at 1 keeps row j - 1 valid.
                        If j <> i - 2 And file(j, 0).Equals("face") And file(j - 1, 0).Equals("dxid-attrib") Then
                            r = False
                            For k = 1 To UBound(file, 2)
                                If InStr(file(j - 1, k), "@") > 0 Then
                                    r = True
                                    Exit For
                                End If
                            Next
                            If Not r = True Then GoTo nextFace

                            r = False
                            For k = 1 To UBound(file, 2)
                                l = 0
                                ' Walks iDFace; the GoTo leaves both loops at the first shared
                                ' reference.
                                Do Until l = UBound(iDFace) + 1
                                    If file(j, k).Equals(iDFace(l)) Then
                                        r = True
                                        GoTo foundID
                                    End If
                                    l += 1
                                Loop
                            Next
foundID:                    If r = True Then

                                ' Adds each distinct "$" token of the dxid-attrib row above to
                                ' IDs.
                                For k = 1 To UBound(file, 2)

                                    If InStr(file(j - 1, k), "$") And Not file(j - 1, k).Equals("$-1") Then


                                        For l = 0 To UBound(cones(UBound(cones)).IDs)
                                            If Not cones(UBound(cones)).IDs(l) = Nothing Then
                                                If cones(UBound(cones)).IDs(l).Equals(file(j - 1, k)) Then
                                                    GoTo nextConeID
                                                End If
                                            End If
                                        Next

                                        ReDim Preserve cones(UBound(cones)).IDs(UBound(cones(UBound(cones)).IDs) + 1)
                                        cones(UBound(cones)).IDs(UBound(cones(UBound(cones)).IDs)) = file(j - 1, k)
                                    End If
nextConeID:
                                Next
                            End If

                        End If
nextFace:
                    Next

                End If

                ' Copies the non-empty cells of the cone row and clears them. The array grows one
                ' cell ahead, and the extra cell is removed afterwards. Part, colour and ellipse
                ' rows are copied the same way.
                ReDim cones(UBound(cones)).coneLine(0)
                For j = 0 To UBound(file, 2)
                    cones(UBound(cones)).coneLine(j) = file(i, j)
                    file(i, j) = ""
                    ReDim Preserve cones(UBound(cones)).coneLine(j + 1)
                    If j = UBound(file, 2) Then Exit For
                    If file(i, j + 1) = "" Then Exit For
                Next
                ReDim Preserve cones(UBound(cones)).coneLine(UBound(cones(UBound(cones)).coneLine) - 1)

                ' Opens the empty slot for the next cone.
                ReDim Preserve cones(UBound(cones) + 1)

            End If

        Next

        ' Removes the empty slot; with no cone rows, cones becomes empty.
        ReDim Preserve cones(UBound(cones) - 1)


        ' A part row is matched through the "$" tokens of the row directly after it. Tokens are
        ' checked left to right against the cones in order, and the first cone whose IDs contain
        ' one gets the part row, which is then cleared. After the GoTo, the outer Next steps past
        ' the reference row, because i was already advanced to it.
        For i = 0 To UBound(file)
            For j = 0 To UBound(file, 2)


                If InStr(file(i, j), ":#") Then

                    ' Moves to the row that follows the part row.
                    i += 1

                    For k = 1 To UBound(file, 2)

                        If InStr(file(i, k), "$") And Not file(i, k).Equals("$-1") Then

                            For l = 0 To UBound(cones)
                                For m = 0 To UBound(cones(l).IDs)
                                    If file(i, k).Equals(cones(l).IDs(m)) Then

                                        ' ReDim without Preserve replaces any part row already
                                        ' attached to this cone.
                                        ReDim cones(l).partLine(0)
                                        For n = 0 To UBound(file, 2)
                                            cones(l).partLine(n) = file(i - 1, n)

                                            file(i - 1, n) = ""
                                            ReDim Preserve cones(l).partLine(n + 1)
                                            If n = UBound(file, 2) Then Exit For
                                            If file(i - 1, n + 1) = "" Then Exit For
                                        Next

                                        ReDim Preserve cones(l).partLine(UBound(cones(l).partLine) - 1)

                                        GoTo weiter
                                    End If
                                Next
                            Next

                        End If
                    Next

                End If

            Next
weiter:
        Next

        Dim section As Boolean = True

        ' Reports each cone without a part row, with its tokens joined together.
        For i = 0 To UBound(cones)


            If cones(i).partLine Is Nothing Then
                namePart = ""
                For j = 0 To UBound(cones(i).coneLine)

                    namePart &= cones(i).coneLine(j)

                Next

                MsgBox("nicht alle cones einem part zugeordnet, t, Zeile: " & i & vbCrLf & namePart)
                section = False
            End If

        Next

        ' When any cone lacked a part, every part row that was never attached, and so never
        ' cleared, is listed.
        If Not section Then
            For i = 0 To UBound(file)
                For j = 0 To UBound(file, 2)
                    If InStr(file(i, j), ":#") Then

                        namePart = ""
                        For d = 0 To UBound(file, 2)
                            namePart &= file(i, d)
                        Next

                        MsgBox("nicht zugeordnetes Bauteil, Zeile: " + vbCrLf + namePart)

                    End If
                Next
            Next
        End If

        ' A colour row belongs to the cone whose part row contains one of its "$" tokens. The row
        ' is copied once and cleared, then the scan goes on with the next row.
        For i = 0 To UBound(file)
            If file(i, 0) = "rgb_color-st-attrib" Then

                For j = 1 To UBound(file, 2)

                    For k = 0 To UBound(cones)
                        If Not cones(k).partLine Is Nothing Then
                            For l = 0 To UBound(cones(k).partLine)

                                If InStr(file(i, j), "$") And Not file(i, j).Equals("$-1") And file(i, j).Equals(cones(k).partLine(l)) Then


                                    ReDim cones(k).rgbLine(0)
                                    For m = 0 To UBound(file, 2)
                                        cones(k).rgbLine(m) = file(i, m)
                                        file(i, m) = ""
                                        ReDim Preserve cones(k).rgbLine(m + 1)
                                        If m = UBound(file, 2) Then Exit For
                                        If file(i, m + 1) = "" Then Exit For
                                    Next
                                    ReDim Preserve cones(k).rgbLine(UBound(cones(k).rgbLine) - 1)

                                    GoTo weiter2
                                End If
                            Next
                        End If
                    Next
                Next
            End If
weiter2:
        Next

        section = True

        ' Only cones that have a part row are checked for a colour row.
        For i = 0 To UBound(cones)
            If Not cones(i).partLine Is Nothing Then
                If cones(i).rgbLine Is Nothing Then
                    MsgBox("nicht alle cones einem rgb zugeordnet... cone: " & i)
                    section = False
                End If
            End If
        Next


        For i = 0 To UBound(file)
            ' For each ellipse-curve row, the row above holds references. Every coedge row
            ' containing one of them adds its other "$" tokens to ellipsen, without duplicates and
            ' without that reference itself.
            If file(i, 0) = "ellipse-curve" Then
                Dim ellipsen(0) As String
                For j = 1 To UBound(file, 2)

                    If InStr(file(i - 1, j), "$") And Not file(i - 1, j).Equals("$-1") Then

                        ' section is reused here as the flag for whether this coedge row contains
                        ' the reference.
                        For k = 0 To UBound(file)
                            If file(k, 0) = "coedge" Then
                                section = False
                                For l = 1 To UBound(file, 2)
                                    If file(i - 1, j).Equals(file(k, l)) Then
                                        section = True
                                        Exit For
                                    End If
                                Next

                                If section Then

                                    For l = 1 To UBound(file, 2)

                                        If InStr(file(k, l), "$") And Not file(k, l).Equals("$-1") Then


                                            For m = 0 To UBound(ellipsen)
                                                If Not ellipsen(m) = Nothing Then
                                                    If ellipsen(m).Equals(file(k, l)) Or file(i - 1, j).Equals(file(k, l)) Then
                                                        GoTo nextEllipsenID
                                                    End If
                                                End If
                                            Next

                                            ellipsen(UBound(ellipsen)) = file(k, l)
                                            ReDim Preserve ellipsen(UBound(ellipsen) + 1)

                                        End If
nextEllipsenID:
                                    Next

                                End If

                            End If

                        Next

                    End If
                Next

                ' Removes the trailing empty slot; with no matching coedge, ellipsen becomes empty
                ' and no cone gets this ellipse.
                ReDim Preserve ellipsen(UBound(ellipsen) - 1)

                ' cones ellipse zuordnen: '

                For m = 0 To UBound(cones)
                    ' The ellipse row goes to the first cone, in cones order, that has a part row
                    ' and shares a token between its coIDs and ellipsen. It fills ell1Line first,
                    ' then ell2Line. The GoTo moves on to the next file row, so each ellipse row
                    ' is attached at most once.
                    If Not cones(m).partLine Is Nothing Then
                        For l = 0 To UBound(cones(m).coIDs)
                            For k = 0 To UBound(ellipsen)
                                If ellipsen(k).Equals(cones(m).coIDs(l)) Then

                                    If cones(m).ell1Line Is Nothing Then
                                        ReDim cones(m).ell1Line(0)
                                        For n = 0 To UBound(file, 2)
                                            cones(m).ell1Line(n) = file(i, n)
                                            file(i, n) = ""
                                            ReDim Preserve cones(m).ell1Line(n + 1)
                                            If n = UBound(file, 2) Then Exit For
                                            If file(i, n + 1) = "" Then Exit For
                                        Next
                                        ReDim Preserve cones(m).ell1Line(UBound(cones(m).ell1Line) - 1)
                                        GoTo nextCone
                                    End If

                                    If cones(m).ell2Line Is Nothing Then
                                        ReDim cones(m).ell2Line(0)
                                        For n = 0 To UBound(file, 2)
                                            cones(m).ell2Line(n) = file(i, n)
                                            file(i, n) = ""
                                            ReDim Preserve cones(m).ell2Line(n + 1)
                                            If n = UBound(file, 2) Then Exit For
                                            If file(i, n + 1) = "" Then Exit For
                                        Next
                                        ReDim Preserve cones(m).ell2Line(UBound(cones(m).ell2Line) - 1)
                                        GoTo nextCone
                                    End If

                                    ' Reached only when both ellipse slots of this cone are
                                    ' already filled.
                                    MsgBox("zu viele ellipsen-zuordnungen für einen conus gefunden...")
                                End If
                            Next
                        Next
                    End If
                Next

            End If

nextCone:
        Next

        ' Resets section for the completeness check that follows.
        section = True

        For i = 0 To UBound(cones)
            If Not cones(i).partLine Is Nothing Then
                If cones(i).ell1Line Is Nothing Or cones(i).ell2Line Is Nothing Then
                    MsgBox("nicht alle cones haben 2 ellipsen zugeordnet... cone: " & i)
                    section = False
                Else
                    ' Also catches an attached row whose first cell is empty.
                    If cones(i).ell1Line(0) = "" Or cones(i).ell2Line(0) = "" Then
                        MsgBox("nicht alle cones haben 2 ellipsen zugeordnet... cone: " & i)
                        section = False
                    End If
                End If

            End If
        Next


        '' nun kann die zylinder-länge berechnet werden''

        ReDim zyl(UBound(cones))

        ' hoehe = -1 marks cones without a part or colour line or without two ellipses. Every later
        ' step skips them, and they are never written.
        For i = 0 To UBound(cones)
            If cones(i).partLine Is Nothing Or cones(i).rgbLine Is Nothing Or cones(i).ell1Line Is Nothing Or cones(i).ell2Line Is Nothing Then
                zyl(i).hoehe = -1
            End If
        Next

        ' Takes the part name and number from the cell holding ":#". Example: "bolt<tab>m8:#2"
        ' gives partname "bolt_m8" and partnum 2.
        For i = 0 To UBound(cones)
            If Not zyl(i).hoehe = -1 Then
                For j = 0 To UBound(cones(i).partLine)
                    If InStr(cones(i).partLine(j), ":#") Then
                        namePart = Left(cones(i).partLine(j), InStr(cones(i).partLine(j), ":#") - 1)

                        namePart = Replace(namePart, vbTab, "_")
                        zyl(i).partname = namePart
                        ' The length taken is Len minus the position of ":" minus 1, which is the
                        ' characters after "#". Example: "ab:#12" gives 6 - 3 - 1 = 2 characters,
                        ' so "12".
                        zyl(i).partnum = CInt(Right(cones(i).partLine(j), Len(cones(i).partLine(j)) - InStr(cones(i).partLine(j), ":#") - 1))
                    End If
                Next

            End If
        Next

        ' Warns once for each pair of usable cylinders that share name and number; both are kept.
        For i = 0 To UBound(zyl)
            If Not zyl(i).hoehe = -1 Then
                For j = i + 1 To UBound(zyl)
                    If Not zyl(j).hoehe = -1 And zyl(i).partname = zyl(j).partname And zyl(i).partnum = zyl(j).partnum Then
                        MsgBox("Fehler: doppelter partname gefunden: " + zyl(i).partname)
                    End If
                Next
            End If
        Next

        ' Working values for one cone, overwritten on each pass.
        Dim vAchse As Vector3
        Dim Radius1 As Double
        Dim v1Achse As Vector3
        Dim v2Achse As Vector3
        Dim Radius2 As Double
        Dim Radius3 As Double
        Dim sign1, sign2 As Vector3

        For i = 0 To UBound(cones)

            If Not zyl(i).hoehe = -1 Then

                ' Cone fields 7 to 9 are read as a direction and field 18 as a radius. Ellipse
                ' fields 4 to 6 are read as a point, and the length of fields 10 to 12 as a
                ' radius. All values pass through getDbl, so they are rounded to roundReadValues,
                ' and they are then held as Single in Vector3.
                vAchse = New Vector3(getDbl(cones(i).coneLine(7)), getDbl(cones(i).coneLine(8)), getDbl(cones(i).coneLine(9)))
                Radius1 = getDbl(cones(i).coneLine(18))

                v1Achse = New Vector3(getDbl(cones(i).ell1Line(4)), getDbl(cones(i).ell1Line(5)), getDbl(cones(i).ell1Line(6)))
                Radius2 = New Vector3(getDbl(cones(i).ell1Line(10)), getDbl(cones(i).ell1Line(11)), getDbl(cones(i).ell1Line(12))).Length

                v2Achse = New Vector3(getDbl(cones(i).ell2Line(4)), getDbl(cones(i).ell2Line(5)), getDbl(cones(i).ell2Line(6)))
                Radius3 = New Vector3(getDbl(cones(i).ell2Line(10)), getDbl(cones(i).ell2Line(11)), getDbl(cones(i).ell2Line(12))).Length

                ' The axis runs from the first ellipse point to the second; the centre is its
                ' midpoint and the height its length. Example: points (0,0,0) and (0,0,10) give
                ' centre (0,0,5) and height 10.
                zyl(i).vell12Axis = v2Achse - v1Achse
                zyl(i).cylPoint = v1Achse + zyl(i).vell12Axis / 2
                zyl(i).hoehe = zyl(i).vell12Axis.Length

                ' With both axes normalised, sign1 is near zero when they point the same way and
                ' sign2 is near zero when they point opposite ways. Only when both reach the
                ' tolerance are the axes not parallel, and then the warning appears.
                sign1 = Vector3.Normalize(zyl(i).vell12Axis) - Vector3.Normalize(vAchse)
                sign2 = Vector3.Normalize(zyl(i).vell12Axis) + Vector3.Normalize(vAchse)

                If sign1.Length >= coneAxisTolerance And sign2.Length >= coneAxisTolerance Then MsgBox("Ellipsen möglicherweise falsch zugeordnet... cone#: " & i)
                ' Radius mismatches only warn; the cylinder is kept.
                If Abs(Radius2 - Radius3) >= coneAxisTolerance Then MsgBox("Ellipsen haben unterschiedlichen Radius... cone#: " & i)
                If Abs(Radius2 - Radius1) >= coneAxisTolerance Then MsgBox("Ellipsen und Zylinder(cone) haben unterschiedlichen Radius... cone#: " & i)

                ' The mean of the cone radius and the two ellipse radii is used.
                zyl(i).radius = (Radius1 + Radius2 + Radius3) / 3

                ' Colour fields 6 to 8 are scaled from 0..1 to 0..255, and CInt rounds halves to
                ' even. Example: 0.5 gives 127.5, which becomes 128.
                If overwriteColour.X = -1 And overwriteColour.Y = -1 And overwriteColour.Z = -1 Then
                    zyl(i).rgb = New Vector3(CInt(getDbl(cones(i).rgbLine(6)) * 255), CInt(getDbl(cones(i).rgbLine(7)) * 255), CInt(getDbl(cones(i).rgbLine(8)) * 255))
                Else
                    zyl(i).rgb = overwriteColour
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Counts single space characters; used only to size the token table.
    ''' </summary>
    Private Function CountSpaces(ByVal value As String) As Integer
        Dim count As Integer = 0
        For i = 1 To value.Length
            If Mid(value, i, 1) = " " Then count += 1
        Next
        Return count
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, so "." is the decimal point on any system. The value is
    ''' then rounded to roundReadValues digits with Math.Round's default to-even rule, so 0.125 at 2
    ''' digits gives 0.12. A token that is not a number throws a FormatException.
    ''' </summary>
    Private Function getDbl(ByVal s As String) As Double
        Dim dbl As Double = Double.Parse(s, CultureInfo.InvariantCulture)
        getDbl = Round(dbl, roundReadValues)
    End Function

    ''' <summary>
    ''' Selection sort of zyl by radius, then by height, ascending. Unusable entries keep radius 0
    ''' and height -1, so they move to the front. The sort puts cylinders of equal size next to each
    ''' other, which WriteToFile needs when it writes one particle definition per size.
    ''' </summary>
    Private Sub SortArray()

        Dim minimum As Integer
        Dim smaller As Zylinder

        For i = 0 To UBound(zyl)
            minimum = i
            For j = i + 1 To UBound(zyl)
                If zyl(j).radius < zyl(minimum).radius Or (zyl(j).radius = zyl(minimum).radius And zyl(j).hoehe < zyl(minimum).hoehe) Then
                    minimum = j
                End If
            Next
            ' Swaps the two entries through setZylinder copies.
            smaller = setZylinder(zyl(i))
            zyl(i) = setZylinder(zyl(minimum))
            zyl(minimum) = setZylinder(smaller)
        Next

    End Sub

    ''' <summary>
    ''' Groups usable cylinders by radius and height in metres, rounded to roundWriteValuesMeter. It
    ''' counts the members of each group and gives each cylinder its running number in its group.
    ''' Example with unitConvert 1000 and 3 digits: radii 4.9996 and 5.0004 both give 0.005, so they
    ''' join one group when their heights also match.
    ''' </summary>
    Private Sub CalculateInfo()
        Dim smaller As InfoCount

        ' zylInfo keeps an empty last slot, which is searched along with the rest and then filled
        ' by a new group.
        ReDim zylInfo(0)

        For i = 0 To UBound(zyl)
            If Not zyl(i).hoehe = -1 Then
                For j = 0 To UBound(zylInfo)
                    If Round(zyl(i).radius / unitConvert, roundWriteValuesMeter) = zylInfo(j).d1 And Round(zyl(i).hoehe / unitConvert, roundWriteValuesMeter) = zylInfo(j).d2 Then
                        zylInfo(j).i += 1
                        zyl(i).partnum2 = zylInfo(j).i
                        GoTo nextStuff
                    End If
                Next
                zylInfo(UBound(zylInfo)).d1 = Round(zyl(i).radius / unitConvert, roundWriteValuesMeter)
                zylInfo(UBound(zylInfo)).d2 = Round(zyl(i).hoehe / unitConvert, roundWriteValuesMeter)
                zylInfo(UBound(zylInfo)).i = 1
                zyl(i).partnum2 = 1
                ReDim Preserve zylInfo(UBound(zylInfo) + 1)


            End If
nextStuff:
        Next


        ' With no usable cylinder, the single zero slot remains.
        If UBound(zylInfo) > 0 Then ReDim Preserve zylInfo(UBound(zylInfo) - 1)


        ' Selection sort by d1, then d2; the type flag is not swapped because SplitArray sets it
        ' only afterwards.
        For i = 0 To UBound(zylInfo)

            Dim minimum = i
            For j = i + 1 To UBound(zylInfo)
                If zylInfo(j).d1 < zylInfo(minimum).d1 Or (zylInfo(j).d1 = zylInfo(minimum).d1 And zylInfo(j).d2 < zylInfo(minimum).d2) Then
                    minimum = j
                End If
            Next

            smaller.d1 = zylInfo(i).d1
            smaller.d2 = zylInfo(i).d2
            smaller.i = zylInfo(i).i
            zylInfo(i).d1 = zylInfo(minimum).d1
            zylInfo(i).d2 = zylInfo(minimum).d2
            zylInfo(i).i = zylInfo(minimum).i
            zylInfo(minimum).d1 = smaller.d1
            zylInfo(minimum).d2 = smaller.d2
            zylInfo(minimum).i = smaller.i

        Next

    End Sub

    ''' <summary>
    ''' Copies every field of a Zylinder one by one.
    ''' </summary>
    Private Function setZylinder(ByVal z As Zylinder) As Zylinder
        setZylinder.cylPoint = z.cylPoint
        setZylinder.hoehe = z.hoehe
        setZylinder.partname = z.partname
        setZylinder.partnum = z.partnum
        setZylinder.partnum2 = z.partnum2
        setZylinder.radius = z.radius
        setZylinder.rgb = z.rgb
        setZylinder.vell12Axis = z.vell12Axis
        setZylinder.winkel = z.winkel
    End Function

    ''' <summary>
    ''' Sorts each usable cylinder into particles or parts. A cylinder becomes a particle when it is
    ''' thinner than createPartDiameter or when its size group has at least createParticleAmount
    ''' members. Example: createPartDiameter 10 and radius 4 give a particle; createParticleAmount 3
    ''' and a group of 5 make all five particles.
    ''' </summary>
    Private Sub SplitArray()
        Dim type As Boolean
        For i = 0 To UBound(zyl)
            If Not zyl(i).hoehe = -1 Then

                type = False '' false = prt, true = ptc

                If (zyl(i).radius < createPartDiameter / 2 And Not createPartDiameter = -1) Then type = True

                ' The group's type flag is set from each member in turn, so the last member
                ' processed decides it.
                For j = 0 To UBound(zylInfo)
                    If Round(zyl(i).radius / unitConvert, roundWriteValuesMeter) = zylInfo(j).d1 And Round(zyl(i).hoehe / unitConvert, roundWriteValuesMeter) = zylInfo(j).d2 Then
                        If type = True Or (Not createParticleAmount <= 0 And zylInfo(j).i >= createParticleAmount) Then
                            type = True
                            zylInfo(j).type = True
                            Exit For
                        Else
                            zylInfo(j).type = False
                            Exit For
                        End If
                    End If
                Next

                If type Then
                    ' Both lists grow with a trailing empty slot that is trimmed below; a list
                    ' left Nothing means there is no cylinder of that kind.
                    If zylPtc Is Nothing Then ReDim zylPtc(0)
                    zylPtc(UBound(zylPtc)) = setZylinder(zyl(i))
                    ReDim Preserve zylPtc(UBound(zylPtc) + 1)
                Else
                    If zylPrt Is Nothing Then ReDim zylPrt(0)
                    zylPrt(UBound(zylPrt)) = setZylinder(zyl(i))
                    ReDim Preserve zylPrt(UBound(zylPrt) + 1)
                End If

            End If
        Next
        If Not zylPtc Is Nothing Then ReDim Preserve zylPtc(UBound(zylPtc) - 1)
        If Not zylPrt Is Nothing Then ReDim Preserve zylPrt(UBound(zylPrt) - 1)
    End Sub

    ''' <summary>
    ''' Parts use Z as the unrotated axis and particles use Y. The direction is first flipped so
    ''' that this coordinate is non-negative, because a cylinder axis has no sign. Exact unit axes
    ''' get fixed angles; any other direction is rotated from the reference axis by an axis-angle
    ''' quaternion and converted to Euler angles in radians.
    ''' </summary>
    Private Sub calcAxisOfCylinders()

        '' PRIMÄRACHSE ZYLINDER - unrotiert: z (0;0;1)

        If Not zylPrt Is Nothing Then
            For i = 0 To UBound(zylPrt)
                Dim vZAxis As Vector3
                If zylPrt(i).vell12Axis.Z >= 0 Then
                    vZAxis = Vector3.Normalize(zylPrt(i).vell12Axis)
                Else
                    vZAxis = Vector3.Normalize(Vector3.Negate(zylPrt(i).vell12Axis))
                End If

                ' Equals compares exactly, so only directions lying exactly on a unit axis take
                ' these branches; near-axis directions go through the quaternion branch. Example:
                ' a part along X gets Y = 90°.
                If vZAxis.Equals(Vector3.UnitZ) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitZ)) Then
                    zylPrt(i).winkel.X = 0
                    zylPrt(i).winkel.Y = 0
                    zylPrt(i).winkel.Z = 0
                ElseIf vZAxis.Equals(Vector3.UnitY) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitY)) Then
                    zylPrt(i).winkel.X = -PI / 2
                    zylPrt(i).winkel.Y = 0
                    zylPrt(i).winkel.Z = 0
                ElseIf vZAxis.Equals(Vector3.UnitX) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitX)) Then
                    zylPrt(i).winkel.X = 0
                    zylPrt(i).winkel.Y = PI / 2
                    zylPrt(i).winkel.Z = 0
                Else

                    ' The angle is the acos of the dot product with the reference axis, and the
                    ' rotation axis is their normalised cross product. Example: direction
                    ' (0,1,1)/√2 gives 45° about (-1,0,0), and "zyx" yields X = -45°, Y = 0, Z =
                    ' 0, matching the sign of the fixed -90° used for Y.
                    Dim winkel As Double = Acos(Vector3.Dot(Vector3.UnitZ, vZAxis))
                    Dim quater As Quaternion = Quaternion.CreateFromAxisAngle(Vector3.Normalize(Vector3.Cross(Vector3.UnitZ, vZAxis)), winkel)

                    zylPrt(i).winkel = quaternion2Euler(quater, "zyx")

                End If

            Next
        End If

        If Not zylPtc Is Nothing Then
            For i = 0 To UBound(zylPtc)

                Dim vZAxis As Vector3
                ' Particles use Y as the reference axis, so the flip test uses the Y component.
                If zylPtc(i).vell12Axis.Y >= 0 Then
                    vZAxis = Vector3.Normalize(zylPtc(i).vell12Axis)
                Else
                    vZAxis = Vector3.Normalize(Vector3.Negate(zylPtc(i).vell12Axis))
                End If

                ' Example: a particle along X gets Z = -90°, and one along Z gets X = 90°.
                If vZAxis.Equals(Vector3.UnitY) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitY)) Then
                    zylPtc(i).winkel.X = 0
                    zylPtc(i).winkel.Y = 0
                    zylPtc(i).winkel.Z = 0
                ElseIf vZAxis.Equals(Vector3.UnitX) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitX)) Then
                    zylPtc(i).winkel.X = 0
                    zylPtc(i).winkel.Y = 0
                    zylPtc(i).winkel.Z = -PI / 2
                ElseIf vZAxis.Equals(Vector3.UnitZ) Or vZAxis.Equals(Vector3.Negate(Vector3.UnitZ)) Then
                    zylPtc(i).winkel.X = PI / 2
                    zylPtc(i).winkel.Y = 0
                    zylPtc(i).winkel.Z = 0
                Else

                    Dim winkel As Double = Acos(Vector3.Dot(Vector3.UnitY, vZAxis))
                    Dim quater As Quaternion = Quaternion.CreateFromAxisAngle(Vector3.Normalize(Vector3.Cross(Vector3.UnitY, vZAxis)), winkel)

                    zylPtc(i).winkel = quaternion2Euler(quater, "zyx")

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes a text script in this order: a comment header with the settings and a size table, a
    ''' collision group line, particle commands, then part commands. Lengths are divided by
    ''' unitConvert and formatted by PMeter; angles are converted to degrees and formatted by
    ''' PDegree.
    ''' </summary>
    Private Sub WriteToFile()

        Dim objFSO = CreateObject("Scripting.FileSystemObject")

        ' Late-bound FileSystemObject; mode 2 opens the file for writing and replaces its content,
        ' and True creates the file when it is missing.
        Dim objFile = objFSO.OpenTextFile(pfadSave, 2, True)
        objFile.WriteLine("////////////////////////////////////// PartConverter SETTINGS //////////////////////////////////////")
        objFile.WriteLine("")

        ' Any other unitConvert value writes no unit line.
        If unitConvert = 1 Then
            objFile.WriteLine("// PC_satFileUnits='m'")
        ElseIf unitConvert = 1000 Then
            objFile.WriteLine("// PC_satFileUnits='mm'")
        End If
        objFile.WriteLine("// PC_limitDiameter='" & Main.P(createPartDiameter / unitConvert) & "'")
        objFile.WriteLine("// PC_limitAmount='" & Main.P(createParticleAmount) & "'")
        objFile.WriteLine("// PC_startID='" & Main.P(startID) & "'")
        ' The sentinel (-1,-1,-1) is written as flag 0 with those values; otherwise the line holds
        ' flag 1 and the text of Main's colour boxes.
        If (overwriteColour.X = -1 And overwriteColour.Y = -1 And overwriteColour.Z = -1) Then
            objFile.WriteLine("// PC_overwriteRGB='0;" & Main.P(overwriteColour.X) & ";" & Main.P(overwriteColour.Y) & ";" & Main.P(overwriteColour.Z) & "'")
        Else
            objFile.WriteLine("// PC_overwriteRGB='1;" & Main.TextBox_r.Text & ";" & Main.TextBox_g.Text & ";" & Main.TextBox_b.Text & "'")
        End If
        ' These header flags read Main's controls directly, while the naming below uses the
        ' removeExistingPartname and groupSameZyl fields.
        If Main.CheckBox_removeExistingPartName.Checked Then
            objFile.WriteLine("// PC_overwritePartNames='1'")
        Else
            objFile.WriteLine("// PC_overwritePartNames='0'")
        End If
        objFile.WriteLine("// PC_namePrefixSufix='" & partnamePre & ";" & partnameSu & "'")
        If Main.CheckBox_groupSameZyl.Checked Then
            objFile.WriteLine("// PC_groupSameCylinders='1'")
        Else
            objFile.WriteLine("// PC_groupSameCylinders='0'")
        End If

        If Main.RadioButton_radii_absolut.Checked Then
            objFile.WriteLine("// PC_additionalSettings='a;" & Main.P(roundReadValues) & ";" & Main.P(roundWriteValuesMeter) & ";" _
                              & Main.P(roundWriteValuesDegree) & ";" & Main.P(coneAxisTolerance) & ";abs;" & Main.TextBox_radii_relative.Text & ";" & Main.TextBox_radii_absolut.Text & "'")
        Else
            objFile.WriteLine("// PC_additionalSettings='a;" & Main.P(roundReadValues) & ";" & Main.P(roundWriteValuesMeter) & ";" _
                              & Main.P(roundWriteValuesDegree) & ";" & Main.P(coneAxisTolerance) & ";rel;" & Main.TextBox_radii_relative.Text & ";" & Main.TextBox_radii_absolut.Text & "'")
        End If

        objFile.WriteLine("")
        objFile.WriteLine("////////////////////////////////// PartConverter CONVERSION INFO ///////////////////////////////////")
        objFile.WriteLine("")
        objFile.WriteLine("// PARTCONVERTER - by BRANEDEX - " + Main.versionname + " - " + Main.builddate)
        objFile.WriteLine("")
        ' Writes only the text after the last "/" or "\". Example: "dir\model.sat" gives
        ' "model.sat".
        objFile.WriteLine("// Filename:             " & Right(pfadOpen, Len(pfadOpen) - InStrRev(pfadOpen.Replace("\", "/"), "/")))
        objFile.WriteLine("// Conversion date:      " & DateTime.Now.ToString())
        objFile.WriteLine("")

        ' The largest group count. Its digit count is the padding width.
        Dim maxQuantity As Integer = 1
        For i = 0 To UBound(zylInfo)
            If zylInfo(i).i > maxQuantity Then maxQuantity = zylInfo(i).i
        Next

        Dim iOtherTypes As Integer = 0

        objFile.WriteLine("// NR  -  TYPE - QTY -  R / L")
        For i As Integer = 0 To UBound(zylInfo)

            ' Each count is zero-padded to the digit count of the largest count, then leading
            ' zeros become spaces up to the first other digit. Example with a largest count of
            ' 120: 7 becomes "007", then "  7".
            Dim quantityCount As String = zylInfo(i).i.ToString("D" + maxQuantity.ToString.Length.ToString)

            For j As Integer = 1 To maxQuantity.ToString.Length
                If Mid(quantityCount, j, 1) <> "0" Then Exit For
                quantityCount = quantityCount.Remove(j - 1, 1).Insert(j - 1, " ")
            Next

            Dim type As String
            If zylInfo(i).type Then
                type = "ptc"
                iOtherTypes += zylInfo(i).i
            Else
                type = "prt"
            End If

            ' Row numbers are zero-padded to the digit count of the number of groups; with 12
            ' groups they run from "#01" to "#12".
            objFile.WriteLine("// #" & (i + 1).ToString("D" + (UBound(zylInfo) + 1).ToString.Length.ToString) & "  -  " & type & "  -  " & quantityCount & "  -  " & PMeter(zylInfo(i).d1) & " / " & PMeter(zylInfo(i).d2))
        Next

        Dim iPtc As Integer = 0
        Dim iPrt As Integer = 0

        ' The list lengths, or 0 when a list is Nothing.
        If Not zylPtc Is Nothing Then iPtc = UBound(zylPtc) + 1
        If Not zylPrt Is Nothing Then iPrt = UBound(zylPrt) + 1

        objFile.WriteLine("")
        objFile.WriteLine("// qty - total:    " & iPtc + iPrt)

        If iPtc > 0 Then
            ' Both counts appear only when both kinds exist.
            If iPrt > 0 Then objFile.WriteLine("// qty - ptc/prt:  " & iPtc & "/" & iPrt)
            ' The start ID is padded like the quantity column, but the loop stops before the last
            ' digit, so an ID of 0 still prints "0". Example: startID 5 with 10 particles ends at
            ' 14 and prints " 5".
            Dim sprintf As String = startID.ToString("D" + (startID + iPtc - 1).ToString.Length.ToString)
            For i As Integer = 1 To (startID + iPtc - 1).ToString.Length - 1
                If Mid(sprintf, i, 1) <> "0" Then Exit For
                sprintf = sprintf.Remove(i - 1, 1).Insert(i - 1, " ")
            Next

            objFile.WriteLine("")
            objFile.WriteLine("// ptc ID-start:   " & sprintf)
            objFile.WriteLine("// ptc ID-end:     " & startID + iPtc - 1)

        End If

        objFile.WriteLine("")
        objFile.WriteLine("////////////////////////////////// BeltConverter CONVERSION DATA ///////////////////////////////////")
        objFile.WriteLine("")

        objFile.WriteLine("")
        objFile.WriteLine("*addCollisionGroup, groupA(" & collisionGroup & "), groupB(" & collisionGroup & ")")

        ' IDs are assigned consecutively from startID in zylPtc order.
        If Not zylPtc Is Nothing Then
            Dim id As Integer = startID
            For i As Integer = 0 To UBound(zylPtc)

                Dim writeParticle As Boolean

                ' A particle definition is written for the first particle and whenever the rounded
                ' radius or height differs from the previous one; equal neighbours reuse it. This
                ' needs equal sizes to be adjacent, which SortArray arranges.
                If i = 0 Then
                    objFile.WriteLine("")
                    objFile.WriteLine("// ---------- CYLINDER AS PARTICLES ----------")
                    writeParticle = False
                ElseIf Not (Round(zylPtc(i).radius / unitConvert, roundWriteValuesMeter) = Round(zylPtc(i - 1).radius / unitConvert, roundWriteValuesMeter) And Round(zylPtc(i).hoehe / unitConvert, roundWriteValuesMeter) = Round(zylPtc(i - 1).hoehe / unitConvert, roundWriteValuesMeter)) Then
                    writeParticle = False
                Else
                    writeParticle = True
                End If

                ' Example: radius 0.005 m and height 0.1 m give "r0.005_h0.1" between the prefix
                ' and the suffix.
                Dim name = partnamePre + "r" + PMeter(zylPtc(i).radius / unitConvert) + "_h" + PMeter(zylPtc(i).hoehe / unitConvert) + partnameSu


                If Not writeParticle Then

                    objFile.WriteLine("")
                    objFile.WriteLine("*addParticles, name='" & name & "', type(4)")

                    Dim qroundedRadius As String
                    ' A relative value is a percentage of the radius. Example: radius 10, value 5,
                    ' unitConvert 1000 gives 10*5/(100*1000) = 0.0005. An absolute value is already
                    ' in metres.
                    If roundRadiusRelative Then
                        qroundedRadius = PMeter((zylPtc(i).radius) * roundRadiusValue / (100 * unitConvert))
                    Else
                        qroundedRadius = PMeter(roundRadiusValue)
                    End If

                    objFile.WriteLine("*setParticles, name='" & name & "', cylinder(" & PMeter(zylPtc(i).radius / unitConvert) & ";" & PMeter(zylPtc(i).hoehe / unitConvert) &
                                      "), roundedRadius(" & qroundedRadius & "), collisionOffset(0), material='" & materialCylinder & "', group(" & collisionGroup &
                                      "), transLock(1;1;1), rotLock(1;1;1), transDelete(0), rotDelete(0), color(" &
                                      CInt(zylPtc(i).rgb.X) & ";" & CInt(zylPtc(i).rgb.Y) & ";" & CInt(zylPtc(i).rgb.Z) & ")")

                End If

                ' Every particle gets its own generation line, with its centre in metres and its
                ' angles in degrees.
                objFile.WriteLine("*manualGeneration, particle='" & name & "', ID(" & id & "), position(" & PMeter(zylPtc(i).cylPoint.X / unitConvert) & ";" & PMeter(zylPtc(i).cylPoint.Y / unitConvert) & ";" & PMeter(zylPtc(i).cylPoint.Z / unitConvert) & "), transVelocity(0;0;0), " & "alignment(" & PDegree(RadToDegree(zylPtc(i).winkel.X)) & ";" & PDegree(RadToDegree(zylPtc(i).winkel.Y)) & ";" & PDegree(RadToDegree(zylPtc(i).winkel.Z)) & ")")

                id += 1
            Next
        End If


        If Not zylPrt Is Nothing Then
            ' Counter for the third naming mode.
            Dim i2 As Integer = 1
            For i As Integer = 0 To UBound(zylPrt)

                Dim name As String

                If i = 0 Then
                    objFile.WriteLine("")
                    objFile.WriteLine(" // ----------CYLINDER AS PARTS ----------")
                    objFile.WriteLine("")
                End If

                ' When no partNames or zylInfo entry matches below, this text stays and is
                ' appended after the suffix.
                name = "ERRORFINDINGNAME"

                ' Keeps the name read from the file. When that name occurred more than once, the
                ' part's number is appended, zero-padded to the digit count of the total. Example:
                ' "bolt_m8" seen 12 times, number 3, gives "bolt_m8_03".
                If Not removeExistingPartname Then
                    For j = 0 To UBound(partNames)
                        ' partNames still holds spaces while partname holds "_" (from the tabs
                        ' that replaced spaces), so spaces are replaced before comparing.
                        If zylPrt(i).partname.Equals(partNames(j).s.Replace(" ", "_")) Then
                            If partNames(j).i <> 1 Then
                                name = "_" & zylPrt(i).partnum.ToString("D" + partNames(j).i.ToString.Length.ToString)
                            Else
                                name = ""
                            End If
                        End If
                    Next
                    name = partnamePre & zylPrt(i).partname & partnameSu & name
                ElseIf groupSameZyl Then
                    For j = 0 To UBound(zylInfo)
                        If Round(zylPrt(i).radius / unitConvert, roundWriteValuesMeter) = zylInfo(j).d1 And Round(zylPrt(i).hoehe / unitConvert, roundWriteValuesMeter) = zylInfo(j).d2 Then
                            If zylInfo(j).i <> 1 Then
                                name = "_" & zylPrt(i).partnum2.ToString("D" + zylInfo(j).i.ToString.Length.ToString)
                            Else
                                name = ""
                            End If
                        End If
                    Next
                    name = partnamePre & "r" & PMeter(zylPrt(i).radius / unitConvert) & "_h" & PMeter(zylPrt(i).hoehe / unitConvert) & partnameSu & name
                Else
                    ' Otherwise parts are numbered 1, 2, 3 and so on in zylPrt order.
                    name = partnamePre & i2 & partnameSu
                    i2 += 1
                End If

                ' Passes numberZylFlaechen through unchanged; radius, height and position are in
                ' metres and the alignment is in degrees.
                objFile.WriteLine("*addCylinder, name='" & name & "', number(" & numberZylFlaechen & "), radius(" & PMeter(zylPrt(i).radius / unitConvert) & "), height(" & PMeter(zylPrt(i).hoehe / unitConvert) & "), top(1), bottom(1)")
                objFile.WriteLine("*setParts, name='" & name & "', material='" & materialCylinder & "', group(" & collisionGroup &
                                  "), position(" & PMeter(zylPrt(i).cylPoint.X / unitConvert) & ";" & PMeter(zylPrt(i).cylPoint.Y / unitConvert) & ";" & PMeter(zylPrt(i).cylPoint.Z / unitConvert) & ")" & ", alignment(" &
                                  PDegree(RadToDegree(zylPrt(i).winkel.X)) & ";" & PDegree(RadToDegree(zylPrt(i).winkel.Y)) & ";" & PDegree(RadToDegree(zylPrt(i).winkel.Z)) &
                                  "), collision(1), reaction(0), show(" & showCylinder &
                                   "), opacity(100), color(" &
                                  CInt(zylPrt(i).rgb.X) & ";" & CInt(zylPrt(i).rgb.Y) & ";" & CInt(zylPrt(i).rgb.Z) & ")")

            Next
        End If

        objFile.WriteLine("")
        objFile.WriteLine("//////////////////////////////////////// PartConverter END /////////////////////////////////////////")
        objFile.WriteLine("")

        ' Closing flushes and releases the file.
        objFile.close()

    End Sub

    ''' <summary>
    ''' Rounds to roundWriteValuesMeter digits and prints through Decimal, which never uses exponent
    ''' notation. Example: 0.0000123 at 6 digits prints "0.000012", where Double would print
    ''' "1.2E-05". Commas become dots for cultures with a decimal comma, and "-0" becomes "0".
    ''' </summary>
    Private Function PMeter(ByVal D As Double) As String
        PMeter = Replace(CDec(Round(D, roundWriteValuesMeter)).ToString(), ",", ".")
        If PMeter = "-0" Then PMeter = "0"
    End Function

    ''' <summary>
    ''' Same formatting as PMeter, for angles in degrees, using roundWriteValuesDegree digits.
    ''' </summary>
    Private Function PDegree(ByVal D As Double) As String

        PDegree = Replace(CDec(Round(D, roundWriteValuesDegree)).ToString(), ",", ".")
        If PDegree = "-0" Then PDegree = "0"

    End Function

    ''' <summary>
    ''' Example: π/2 gives 90.
    ''' </summary>
    Private Function RadToDegree(ByVal x As Double)
        RadToDegree = x * 180 / PI
    End Function

    ''' <summary>
    ''' Angles for sequences whose first and last axes are the same: the outer angles come from
    ''' Atan2, and the middle one from Acos, so it lies in 0..π.
    ''' </summary>
    Private Function twoaxisrot(ByVal r11 As Double, ByVal r12 As Double, ByVal r21 As Double,
                                ByVal r31 As Double, ByVal r32 As Double) As Vector3

        twoaxisrot.X = Atan2(r11, r12)
        twoaxisrot.Y = Acos(r21)
        twoaxisrot.Z = Atan2(r31, r32)

    End Function

    ''' <summary>
    ''' Angles for sequences with three different axes; Y comes from Asin, so it lies in -π/2..π/2,
    ''' and Asin needs r21 within -1..1.
    ''' </summary>
    Private Function threeaxisrot(ByVal r11 As Double, ByVal r12 As Double, ByVal r21 As Double,
                                  ByVal r31 As Double, ByVal r32 As Double) As Vector3

        threeaxisrot.X = Atan2(r31, r32)
        threeaxisrot.Y = Asin(r21)
        threeaxisrot.Z = Atan2(r11, r12)

    End Function

    ''' <summary>
    ''' Builds the rotation-matrix terms for the named sequence from the quaternion components and
    ''' passes them to threeaxisrot or twoaxisrot. Calls in this class use only "zyx". An unknown
    ''' sequence returns zero angles after a message.
    ''' </summary>
    Private Function quaternion2Euler(ByVal q As Quaternion, ByVal RotSeq As String) As Vector3

        If (RotSeq = "zyx") Then

            ' For the 45° example, q = (-sin22.5°, 0, 0, cos22.5°) gives r31 = -sin45° and r32 =
            ' cos45°, so X = -45°, while the Y and Z terms give 0.
            quaternion2Euler = threeaxisrot(2 * (q.X * q.Y + q.W * q.Z), q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z,
                                   -2 * (q.X * q.Z - q.W * q.Y), 2 * (q.Y * q.Z + q.W * q.X), q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z)

        ElseIf (RotSeq = "zyz") Then

            quaternion2Euler = twoaxisrot(2 * (q.Y * q.Z - q.W * q.X), 2 * (q.X * q.Z + q.W * q.Y),
                                   q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z, 2 * (q.Y * q.Z + q.W * q.X), -2 * (q.X * q.Z - q.W * q.Y))

        ElseIf (RotSeq = "zxy") Then

            quaternion2Euler = threeaxisrot(-2 * (q.X * q.Y - q.W * q.Z), q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z,
                                   2 * (q.Y * q.Z + q.W * q.X), -2 * (q.X * q.Z - q.W * q.Y), q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z)

        ElseIf (RotSeq = "zxz") Then

            quaternion2Euler = twoaxisrot(2 * (q.X * q.Z + q.W * q.Y), -2 * (q.Y * q.Z - q.W * q.X),
                                   q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z, 2 * (q.X * q.Z - q.W * q.Y), 2 * (q.Y * q.Z + q.W * q.X))

        ElseIf (RotSeq = "yxz") Then

            quaternion2Euler = threeaxisrot(2 * (q.X * q.Z + q.W * q.Y), q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z,
                                   -2 * (q.Y * q.Z - q.W * q.X), 2 * (q.X * q.Y + q.W * q.Z), q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z)

        ElseIf (RotSeq = "yxy") Then

            quaternion2Euler = twoaxisrot(2 * (q.X * q.Y - q.W * q.Z), 2 * (q.Y * q.Z + q.W * q.X),
                                   q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z, 2 * (q.X * q.Y + q.W * q.Z), -2 * (q.Y * q.Z - q.W * q.X))

        ElseIf (RotSeq = "yzx") Then

            quaternion2Euler = threeaxisrot(-2 * (q.X * q.Z - q.W * q.Y), q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z,
                                   2 * (q.X * q.Y + q.W * q.Z), -2 * (q.Y * q.Z - q.W * q.X), q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z)

        ElseIf (RotSeq = "yzy") Then

            quaternion2Euler = twoaxisrot(2 * (q.Y * q.Z + q.W * q.X), -2 * (q.X * q.Y - q.W * q.Z),
                                   q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z, 2 * (q.Y * q.Z - q.W * q.X), 2 * (q.X * q.Y + q.W * q.Z))

        ElseIf (RotSeq = "xyz") Then

            quaternion2Euler = threeaxisrot(-2 * (q.Y * q.Z - q.W * q.X), q.W * q.W - q.X * q.X - q.Y * q.Y + q.Z * q.Z,
                                   2 * (q.X * q.Z + q.W * q.Y), -2 * (q.X * q.Y - q.W * q.Z), q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z)

        ElseIf (RotSeq = "xyx") Then

            quaternion2Euler = twoaxisrot(2 * (q.X * q.Y + q.W * q.Z), -2 * (q.X * q.Z - q.W * q.Y),
                                   q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z, 2 * (q.X * q.Y - q.W * q.Z), 2 * (q.X * q.Z + q.W * q.Y))

        ElseIf (RotSeq = "xzy") Then

            quaternion2Euler = threeaxisrot(2 * (q.Y * q.Z + q.W * q.X), q.W * q.W - q.X * q.X + q.Y * q.Y - q.Z * q.Z,
                                   -2 * (q.X * q.Y - q.W * q.Z), 2 * (q.X * q.Z + q.W * q.Y), q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z)

        ElseIf (RotSeq = "xzx") Then

            quaternion2Euler = twoaxisrot(2 * (q.X * q.Z - q.W * q.Y), 2 * (q.X * q.Y + q.W * q.Z),
                                   q.W * q.W + q.X * q.X - q.Y * q.Y - q.Z * q.Z, 2 * (q.X * q.Z + q.W * q.Y), -2 * (q.X * q.Y - q.W * q.Z))

        Else
            quaternion2Euler = Vector3.Zero
            MsgBox("Unknown rotation sequence")
        End If

    End Function

End Class
