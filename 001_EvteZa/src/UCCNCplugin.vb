' Turns a loaded G-code job into a height-compensated program for the host controller. openingfile
' and duzen normalize the job, find its XY extent, draw a preview and, through drawdots, lay a
' grid of points numbered from 100; opendigitize can instead fill digitizedata with measured X,Y,Z
' points stored under the same numbering. transfer writes a probing pass when no digitize file is
' used, then the job with moves given Z from a bilinear blend of surrounding grid heights, and
' hands the file to the host. All state lives in Shared fields, so duzen must run before transfer.
Imports Plugininterface
Imports System.IO
Imports System.Drawing.Drawing2D


''' <summary>
''' The host calls the instance *_event methods, while the routines that do the work are Shared and
''' reach the form through myform; each routine reads what the previous one left in the Shared
''' fields below.
''' </summary>
Public Class UCCNCplugin
    ''' <summary>
    ''' Cleared on the first Loop_event tick after the form exists; nothing else here reads it.
    ''' </summary>
    Private firstrun As Boolean = True

    ''' <summary>
    ''' Set by Init_event; transfer uses it at the end to have the host load the generated program.
    ''' </summary>
    Public Shared UC As Plugininterface.Entry
    Public Shared myform As PluginForm
    ''' <summary>
    ''' Public version number
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared swversion As String = "1.0045"


    'Add any variable you need to this section

    Public loopstop As Boolean = False
    ''' <summary>
    ''' True while the body of Loop_event runs; loopstop makes Loop_event return before it is
    ''' touched.
    ''' </summary>
    Public loopworking As Boolean = False

    Public Shared fileopend As Boolean = False
    ''' <summary>
    ''' When True, openingfile takes the job path already in filenaam instead of showing a dialog,
    ''' and clears the flag.
    ''' </summary>
    Public Shared filedrop As Boolean = False
    ''' <summary>
    ''' True after opendigitize succeeds and until startover; while set, duzen uses the digitized
    ''' extents instead of the job's own for bounds and scale.
    ''' </summary>
    Public Shared digitizefile As Boolean = False
    ''' <summary>
    ''' Path of the job that duzen reads; holds "-" until a file is chosen, and transfer overwrites
    ''' it with the path of the generated .ACA file.
    ''' </summary>
    Public Shared filenaam As String = "-"
    Public Shared filepath As String = "-"
    ''' <summary>
    ''' Settings file beside the host executable; writeini and readini agree on its line order.
    ''' </summary>
    Public Shared inifile As String = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\EvteZa.ini"
    ''' <summary>
    ''' Set when transfer rewrites a G00 line that carries Z; the next G01 first emits a rapid Z to
    ''' the blended height at its target and clears it.
    ''' </summary>
    Public Shared zapirt As Boolean = False


    ''' <summary>
    ''' Column and row counts of the probe grid after drawdots; transfer loops over them, and a
    ''' digitize grid must have the same size for the numbering to line up.
    ''' </summary>
    Public Shared tpx, tpy As Integer
    Public Shared vari As Integer
    Public Shared xar, yar As Integer
    ''' <summary>
    ''' Grid point numbers (interpol(...,2)) of the upper-left, upper-right, lower-left and
    ''' lower-right corners around the point being compensated; used as G-code variable numbers or
    ''' as digitizedata rows.
    ''' </summary>
    Public Shared A, B, C, D As Integer
    ''' <summary>
    ''' Grid column indices left and right of the point, and row indices above (boven) and below
    ''' (onder); rows rise with Y because drawdots walks from yn upward.
    ''' </summary>
    Public Shared lings, rechts, boven, onder As Integer
    Public Shared ilkkez As Integer
    Public Shared xx1, xx2, yy1, yy2, ii1, jj1 As Single
    Public Shared x, y, xn, xp, yn, yp, ii, jj As Single
    Public Shared ine, ipo, jne, jpo As Single
    ''' <summary>
    ''' factor is pixels per job unit, chosen by duzen and reused by opendigitize and drawdots; x1,
    ''' y1, x2, y2 serve duzen as the current and previous end point while parsing.
    ''' </summary>
    Public Shared enbuyuk, factor, x1, x2, y1, y2 As Single
    Public Shared cx, cy, i1, j1 As Single
    Public Shared centx, centy, ax, ay, bx, by, nx, ny As Single
    Public Shared angleA, angleB, angle, radius, length, xspace, yspace As Single
    Public Shared xpoint, ypoint, stepsx, stepsy As Single
    Public Shared teller As ULong
    Public Shared lijnenarray() As String
    Public Shared duzenlearray() As String
    Public Shared digitizearray() As String
    Public Shared digixn, digixp, digiyn, digiyp As Single
    Public Shared digitizelengtex, digitizelengtey As Single
    ''' <summary>
    ''' Probe grid from drawdots, indexed (column, row, k): k=0 is X, k=1 is Y, k=2 is the point's
    ''' number, 100 + row*tpx + column. Example: with 4 columns, point (2,1) is 106.
    ''' </summary>
    Public Shared interpol(1000, 1000, 2) As Single
    ''' <summary>
    ''' Digitized points from opendigitize; row n holds X, Y, Z for the grid point numbered n (from
    ''' 100), so transfer can index it with A..D taken straight from interpol.
    ''' </summary>
    Public Shared digitizedata(1000, 2) As Single
    Public Shared var51, var52 As Single
    ''' <summary>
    ''' Overlay bitmap for probe dots shown in PictureBox2; cleared to Transparent, and p draws into
    ''' it with the same transform g uses, so dots and toolpath share one mapping.
    ''' </summary>
    Public Shared pmijnbmp As New Bitmap(806, 556)
    Public Shared p As Graphics = Graphics.FromImage(pmijnbmp)
    Public Shared redpen As New Pen(Color.Red)
    ''' <summary>
    ''' Integer settings loaded by readini and saved by writeini. In the generated program vpc is
    ''' the Z before each probe, vpd the G31 target, vzfeed its feed, vsl the length long moves and
    ''' arcs are split by, vta and vts the retract Z and feed after a probe, and vtc a height used
    ''' for G81 and the first G01 after a rapid.
    ''' </summary>
    Public Shared vpc, vpd, vzfeed, vsl, vta, vts, vtc As Integer

    ''' <summary>
    ''' Toolpath preview bitmap shown in PictureBox1, cleared to black by duzen, opendigitize and
    ''' startover.
    ''' </summary>
    Public Shared mijnbmp As New Bitmap(806, 556)
    Public Shared g As Graphics = Graphics.FromImage(mijnbmp)

    ''' <summary>
    ''' Every Shared routine below dereferences myform, so none of them may run before this has
    ''' created it.
    ''' </summary>
    Public Sub Init_event(ByVal UC As Plugininterface.Entry)
        ' This will be called when the plugin is loaded into memory.
        ' This is where we get a handle to the UCCNC entry point
        ' We will also create our custom form here so it will be ready
        ' when we need it later

        UCCNCplugin.UC = UC
        myform = New PluginForm
    End Sub

    ''' <summary>
    ''' The version returned here is swversion, which writeini also stores as the first ini line;
    ''' readini rejects an ini whose first line differs.
    ''' </summary>
    Public Function Getproperties_event(ByVal Properties As Plugininterface.Entry.Pluginproperties) As Plugininterface.Entry.Pluginproperties
        ' This is called as first function when the plugin is loaded (and when you do the Check for new!)
        ' This is where you can set your pluginname, author name and version.

        Properties.author = "Example Works"
        Properties.pluginname = "EvteZa"

        Properties.pluginversion = swversion
        Return Properties
    End Function

    ''' <summary>
    ''' The local myform shadows the Shared field, so the modal settings window never replaces the
    ''' main form.
    ''' </summary>
    Public Sub Configure_event()
        ' This is called when selecting "Configure" in the "Plugin manager" of UCCNC
        ' This displays the configuration window.

        Dim myform As New SettingsForm
        myform.ShowDialog()
    End Sub

    Public Sub Startup_event()
        ' Startup_event is called only once when the plugin is loaded,
        ' after the Get_properties event.

        ' Checking to see if the user has closed the form and then
        ' recreating it in that case
        If myform.IsDisposed Then myform = New PluginForm
        ' Showing the form (or focusing it if already shown)
        myform.Show()
    End Sub

    Public Sub Showup_event()
        ' Showup_event is called when your plugin is clicked in the Plugin menu
        ' or when your plugin is loaded after a program launch or after
        ' being disabled then reenabled in the plugin manager.

        ' Checking to see if the user has closed the form and then
        ' recreating it in that case
        If myform.IsDisposed Then myform = New PluginForm
        ' Showing the form (or focusing it if already shown)
        myform.Show()
        myform.BringToFront()
    End Sub

    ''' <summary>
    ''' Any exception from Close is swallowed so shutdown goes on.
    ''' </summary>
    Public Sub Shutdown_event()
        ' Shutdown_event will be called when UCCNC or the plugin is about
        ' to be terminated. Closing/disposing of windows can be done here.

        ' Closing form

        Try
            myform.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does no work beyond toggling loopworking and clearing firstrun.
    ''' </summary>
    Public Sub Loop_event()
        ' This is called by UCCNC in regular intervals (about 10 times/second)

        If loopstop Then Return ' If the plugin is being reset then return
        loopworking = True

        ' Stopping this code from running if the user has closed the main window,
        ' this saves CPU cycles

        If myform Is Nothing OrElse myform.IsDisposed Then Return

        ' Execute the code below only once when the plugin starts
        If firstrun = True Then
            firstrun = False
        End If

        loopworking = False
    End Sub

    ''' <summary>
    ''' Gets the job path from a drop (filenaam already set) or a file dialog, then loads settings
    ''' and runs duzenle. readini goes first because it sets Vpsx and Vpsy, which drawdots reads at
    ''' the end of duzen to size the grid. The send button is enabled only after duzenle returns.
    ''' </summary>
    Public Shared Sub openingfile()

        If filedrop = True Then
            filedrop = False
            ' With the digitize option on, no job loads until opendigitize has put a file name in
            ' TextBox1; "none" is what startover and a failed digitize load leave there.
            If myform.use.Checked = True And myform.TextBox1.Text = "none" Then
                MsgBox("please select a digitize file")
                Exit Sub
            End If

            filepath = System.IO.Path.GetDirectoryName(filenaam)
            If System.IO.File.Exists(inifile) Then
                readini()
            End If
            duzenle()
            myform.BtnToUCCNC.Enabled = True
        Else
            If myform.use.Checked = True And myform.TextBox1.Text = "none" Then
                MsgBox("please select a digitize file")
                Exit Sub
            End If

            Dim OFD As New OpenFileDialog

            OFD.FileName = ""
            OFD.InitialDirectory = filepath
            OFD.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
            ' Index 2 preselects the "All files" entry of the filter.
            OFD.FilterIndex = 2
            OFD.RestoreDirectory = True
            OFD.Title = "Open File"
            OFD.ShowDialog()
            ' A cancelled dialog leaves FileName empty, so nothing changes.
            If OFD.FileName = "" Then
                Exit Sub
            Else
                filenaam = OFD.FileName
                filepath = System.IO.Path.GetDirectoryName(filenaam)
                If System.IO.File.Exists(inifile) Then
                    readini()
                End If
                duzenle()
                myform.BtnToUCCNC.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a digitized height map of comma-separated lines such as X..,Y..,Z.. into digitizedata
    ''' from row 100. The first pass counts points and works out the grid: length is the number of
    ''' points before Y first changes, width the number of rows. The second pass rereads the file
    ''' and stores each odd row reversed, so a file that zigzags ends up numbered left to right like
    ''' drawdots' grid. It then sets Vpsx and Vpsy to that size, saves settings and clears the
    ''' previews.
    ''' </summary>
    Public Shared Sub opendigitize()
        On Error GoTo errhandle
        Dim n As Integer
        Dim dots As Integer
        Dim width As Integer = 0
        Dim length As Integer = 0
        Dim totlength As Integer = 0
        Dim totWidth As Integer = 100
        Dim scany As Single
        Dim thepoint As Integer
        Dim ts As System.IO.StreamReader

        p.Clear(Color.Transparent)
        myform.PictureBox2.Image = pmijnbmp

        Dim OFD As New OpenFileDialog

        OFD.FileName = ""
        OFD.InitialDirectory = filepath
        OFD.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        OFD.FilterIndex = 2
        OFD.RestoreDirectory = True
        OFD.Title = "Open Digitize File"
        OFD.ShowDialog()

        If OFD.FileName = "" Then
            Exit Sub
        End If

        ' Each line must hold at least three comma-separated fields; fewer raises an error that
        ' lands in errhandle.
        digitizearray = System.IO.File.ReadAllLines(OFD.FileName)

        myform.TextBox1.Text = OFD.FileName

        For Each Line As String In digitizearray
            ' Reading stops at the first empty line, so a trailing blank line does not count as a
            ' point.
            If Line = "" Then Exit For
            totlength = totlength + 1
            Dim Coord() As String = Line.Split(",")
            ' Val after removing the axis letter parses the leading number; "X12.5" gives 12.5.
            digitizedata(totWidth, 0) = Val(Replace(Coord(0), "X", "")) : digitizedata(totWidth, 1) = Val(Replace(Coord(1), "Y", "")) : digitizedata(totWidth, 2) = Val(Replace(Coord(2), "Z", ""))

            ' width counts Y changes between consecutive lines, that is row boundaries; the first
            ' line has nothing to compare with.
            If totlength > 1 Then
                If scany <> digitizedata(totWidth, 1) Then
                    width = width + 1
                End If
            End If
            scany = digitizedata(totWidth, 1)
            totWidth = totWidth + 1

            ' length grows only until the first Y change, giving the point count of the first row.
            ' Example: Y values 0,0,0,5,5,5 give length 3 and width 1 here, then width 2 after the
            ' +1 below.
            If width < 1 Then
                length = length + 1
            End If

        Next

        ' Boundaries plus one gives the row count.
        width = width + 1

        ' A second reader walks the same file in order, taking exactly length lines for each of
        ' the width rows.
        ts = New System.IO.StreamReader(OFD.FileName)

        p.Clear(Color.Transparent)
        redpen.Width = 2

        For dots = 0 To width - 1
            ' dots/2 equals dots\2 only for even dots (3/2 = 1.5 against 1), so even rows are
            ' stored forward and odd rows backward. Example with length 3: row 1's lines go to
            ' 105, 104, 103, making 103 its leftmost point.
            If dots / 2 = dots \ 2 Then
                For n = 0 To length - 1
                    thepoint = 100 + (dots * length) + n

                    Dim Coord() As String = ts.ReadLine.Split(",")

                    digitizedata(thepoint, 0) = Val(Replace(Coord(0), "X", "")) : digitizedata(thepoint, 1) = Val(Replace(Coord(1), "Y", "")) : digitizedata(thepoint, 2) = Val(Replace(Coord(2), "Z", ""))

                    p.DrawEllipse(redpen, digitizedata(thepoint, 0) * factor - 2, digitizedata(thepoint, 1) * factor - 2, 4, 4)

                Next
            Else
                For n = length - 1 To 0 Step -1
                    thepoint = 100 + (dots * length) + n

                    Dim Coord() As String = ts.ReadLine.Split(",")

                    digitizedata(thepoint, 0) = Val(Replace(Coord(0), "X", "")) : digitizedata(thepoint, 1) = Val(Replace(Coord(1), "Y", "")) : digitizedata(thepoint, 2) = Val(Replace(Coord(2), "Z", ""))

                    p.DrawEllipse(redpen, digitizedata(thepoint, 0) * factor - 2, digitizedata(thepoint, 1) * factor - 2, 4, 4)

                Next
            End If
        Next
        ts.Close()


        myform.PictureBox2.Image = pmijnbmp

        myform.Ltp.Text = "Total points = " & totlength
        ' Setting the grid counts to the digitized size makes drawdots number its grid exactly as
        ' the points were stored here, which transfer relies on when it indexes digitizedata by
        ' grid number.
        myform.Vpsx.Value = length
        myform.Vpsy.Value = width
        writeini()


        ' Entry 100 is the first stored point and 100 + length*width - 1 the last, so these are
        ' the digitized corners that duzen adopts as grid bounds.
        digixn = digitizedata(100, 0) : digixp = digitizedata(100 + (length * width) - 1, 0) : digiyn = digitizedata(100, 1) : digiyp = digitizedata(100 + (length * width) - 1, 1)

        ' The square root of a square is the absolute difference: corners at X -5 and 45 give 50.
        digitizelengtex = Math.Round(Math.Sqrt((digixn - digixp) ^ 2), 4)
        digitizelengtey = Math.Round(Math.Sqrt((digiyn - digiyp) ^ 2), 4)

        digitizefile = True
        p.Clear(Color.Transparent)
        myform.PictureBox2.Image = pmijnbmp
        ' Sending is blocked until a job is loaded again, so duzen can redo bounds and scale with
        ' the digitized extents.
        myform.BtnToUCCNC.Enabled = False
        g.Clear(Color.Black)
        myform.PictureBox1.Image = mijnbmp
        Exit Sub

' Any failure above, such as missing fields, a short second pass or a file that cannot be opened,
' lands here; resetting TextBox1 to "none" keeps openingfile from accepting a job while the
' digitize option is on.
errhandle:
        If ts IsNot Nothing Then ts.Close()
        myform.TextBox1.Text = "none"
        MsgBox("wrong file")
    End Sub

    ''' <summary>
    ''' Lays the probe grid over xn..xp and yn..yp as left by duzen, with Vpsx by Vpsy points, draws
    ''' each as a small circle on the overlay and records its X, Y and number in interpol. Points
    ''' are numbered row by row from the lowest Y, starting at 100.
    ''' </summary>
    Public Shared Sub drawdots()

        p.Clear(Color.Transparent)
        redpen.Width = 2
        xpoint = xp * factor
        ypoint = yp * factor

        ' Counts minus one are the number of gaps across each range.
        stepsx = myform.Vpsx.Value - 1
        stepsy = myform.Vpsy.Value - 1

        ' Both branches come to xp - xn when xn is negative. Example: xn -5, xp 15 and 5 points
        ' give 20/4 = 5 per step.
        If xn < 0 Then xspace = (Math.Abs(xn) + xp) / stepsx Else xspace = (xp - xn) / stepsx
        If yn < 0 Then yspace = (Math.Abs(yn) + yp) / stepsy Else yspace = (yp - yn) / stepsy

        tpy = 0
        vari = 100
        ' The 0.02 allowance keeps the last row and column when the Double steps overshoot yp or
        ' xp slightly; in the example above X runs -5, 0, 5, 10, 15.
        For ycoord As Double = yn To yp + 0.02 Step yspace
            tpx = 0
            ypoint = ycoord * factor
            For xcoord As Double = xn To xp + 0.02 Step xspace
                xpoint = xcoord * factor
                p.DrawEllipse(redpen, xpoint - 2, ypoint - 2, 4, 4)
                ' Coordinates are rounded to 4 places because transfer compares job coordinates
                ' against them for equality.
                interpol(tpx, tpy, 0) = Math.Round(xcoord, 4) : interpol(tpx, tpy, 1) = Math.Round(ycoord, 4) : interpol(tpx, tpy, 2) = vari
                tpx = tpx + 1
                vari = vari + 1
            Next
            tpy = tpy + 1
        Next

        ' tpx still holds the last row's column count, which matches every row because the X loop
        ' runs over the same range and step each time.
        myform.Ltp.Text = "TotalPoints = " & (tpx * tpy)
        myform.PictureBox2.Image = pmijnbmp

    End Sub

    Public Shared Sub duzenle()
        ' duzen sets the form's controls and draws on the shared bitmaps, so it runs on the form's
        ' thread, and openingfile enables the send button only once the job is read.
        duzen()
    End Sub


    ''' <summary>
    ''' Normalizes the job to one space between words, finds its XY bounds, fits and draws a
    ''' preview, and ends by calling drawdots. The text goes to filenaam.tmp, is read back into
    ''' lijnenarray and the temporary file is deleted; lijnenarray is what transfer later rewrites.
    ''' Bounds come from G01 and G81 end points and from points sampled along G02 and G03 arcs, then
    ''' are padded, or replaced by the digitized extents, before the scale is chosen.
    ''' </summary>
    Public Shared Sub duzen()
        Dim padsay As Integer
        Dim l, temp1 As String
        Dim ia() As String
        Dim i, count1 As Integer
        Dim dficount As Integer


        ' Refresh paints the Loading label now, since the rest runs on the form's thread without
        ' returning to the message loop.
        myform.warning.Text = "  Loading  "
        myform.Refresh()
        ' Grid counts stay editable only without a digitize file, whose size opendigitize has
        ' fixed.
        If myform.use.Checked = False Then
            myform.Vpsx.Enabled = True
            myform.Vpsy.Enabled = True
        End If
        fileopend = True

        myform.Text = "EvteZa - " & filenaam

        duzenlearray = System.IO.File.ReadAllLines(filenaam)

        Dim output As New System.IO.StreamWriter(Trim(filenaam & ".tmp"))

        Dim temps As String = ""

        For Each Line As String In duzenlearray
            Line = Replace(Line, vbLf, "")
            Line = Replace(Line, vbCr, "")
            Line = Replace(Line, "  ", " ")
            Line = Trim(Line)
            Line = Line.ToUpper
            temp1 = ""
            ' Puts a space before every letter A to Z (codes 65 to 90) so run-together words
            ' split: "G1X10Y5" becomes " G1 X10 Y5".
            For padsay = 1 To Line.Length
                ' From the first "(" the rest of the line is kept as is, so a comment's letters
                ' are not split apart.
                If Mid(Line, padsay, 1) = "(" Then
                    temp1 = temp1 & " " & Mid(Line, padsay, Line.Length - padsay + 1)
                    GoTo gecit
                End If
                If Asc(Mid(Line, padsay, 1)) > 64 And Asc(Mid(Line, padsay, 1)) < 91 Then
                    temp1 = temp1 & " "
                End If
                temp1 = temp1 & Mid(Line, padsay, 1)
            Next
            ' The GoTo pair repeats the replace until no double space remains.
            GoTo gecit
duzenle0:
            temp1 = Replace(temp1, "  ", " ")
gecit:
            If InStr(1, temp1, "  ") > 0 Then GoTo duzenle0
            temp1 = Trim(temp1)

            l = ""
            ' ia holds the words; a leading N word is dropped by starting at index 1. Example:
            ' "N10 G1 X5" gives "G1 X5 ".
            dficount = temp1.Split(" ").Length - 1
            ia = Split(temp1, " ")
            If Microsoft.VisualBasic.Left(ia(0), 1) = "N" Then
                count1 = 1
            Else
                count1 = 0
            End If

            For i = count1 To dficount
                l = l & ia(i) & " "
            Next

            ' The trailing space on each word makes these match whole words only: "G1 " becomes
            ' "G01 " but "G10 " is left alone, and the last word still matches because l ends with
            ' a space.
            l = Replace(l, "G0 ", "G00 ")
            l = Replace(l, "G1 ", "G01 ")
            l = Replace(l, "G2 ", "G02 ")
            l = Replace(l, "G3 ", "G03 ")



            ' temps remembers the last motion code met, so it carries over to later lines; it
            ' stays empty until one appears.
            If Microsoft.VisualBasic.Left(l, 3) = "G00" Then temps = "G00 "
            If Microsoft.VisualBasic.Left(l, 3) = "G01" Then temps = "G01 "
            If Microsoft.VisualBasic.Left(l, 3) = "G02" Then temps = "G02 "
            If Microsoft.VisualBasic.Left(l, 3) = "G03" Then temps = "G03 "
            If Microsoft.VisualBasic.Left(l, 3) = "G81" Then temps = "G81 "

            ' Lines that start with an axis or feed word inherit that motion code: after a G01
            ' line, "X5 Y3" becomes "G01 X5 Y3". The passes below read only lines starting with G,
            ' and transfer treats only lines starting with a motion code as moves.
            If Microsoft.VisualBasic.Left(l, 1) = "X" Then l = temps & l
            If Microsoft.VisualBasic.Left(l, 1) = "Y" Then l = temps & l
            If Microsoft.VisualBasic.Left(l, 1) = "Z" Then l = temps & l
            If Microsoft.VisualBasic.Left(l, 1) = "F" Then l = temps & l


            l = Trim(l)
            output.WriteLine(l)
        Next

        output.Flush()
        output.Close()

        ' Inverted sentinels let the first point set both minimum and maximum.
        xn = 100000
        xp = -100000
        yn = 100000
        yp = -100000
        x1 = 0
        x2 = 0
        y1 = 0
        y2 = 0

        lijnenarray = System.IO.File.ReadAllLines(filenaam + ".tmp")

        My.Computer.FileSystem.DeleteFile(Trim(filenaam + ".tmp"))

        Dim tl As Integer = lijnenarray.Length
        myform.Ll.Text = "Lines = " & Str(tl - 1)
        Dim parts() As String
        ' Pass 1: words missing from a line keep their earlier values, so a line with only Y keeps
        ' the last X.
        For say1 = 0 To tl - 1
            lijnenarray(say1) = UCase(lijnenarray(say1))
            If Microsoft.VisualBasic.Left(lijnenarray(say1), 1) = "G" Then
                parts = Split(lijnenarray(say1), " ")
                For say4 = 0 To lijnenarray(say1).Split(" ").Length - 1
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "X" Then
                        x1 = Val(Replace(parts(say4), "X", ""))
                    End If

                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "Y" Then
                        y1 = Val(Replace(parts(say4), "Y", ""))
                    End If
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "I" Then
                        i1 = Val(Replace(parts(say4), "I", ""))
                    End If
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "J" Then
                        j1 = Val(Replace(parts(say4), "J", ""))
                    End If
                Next

                ' G01 and G81 end points widen the bounds; G00 rapids and the start point do not.
                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G01" Then
                    If x1 > xp Then xp = x1
                    If x1 < xn Then xn = x1
                    If y1 > yp Then yp = y1
                    If y1 < yn Then yn = y1
                End If

                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G81" Then
                    If x1 > xp Then xp = x1
                    If x1 < xn Then xn = x1
                    If y1 > yp Then yp = y1
                    If y1 < yn Then yn = y1
                End If

                ' G03: the center is the start point (x2, y2) plus I, J. If the end angle is not
                ' above the start angle, 2π is added, so the counterclockwise sweep lies in (0,
                ' 2π]. Example: start (10,0), I-10 J0, end (0,10) give center (0,0), angles 0 and
                ' π/2, radius 10, length about 15.7.
                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G03" Then

                    xx1 = x1 : xx2 = x2
                    yy1 = y1 : yy2 = y2
                    ii1 = i1 : jj1 = j1

                    centx = ii1 + xx2
                    centy = jj1 + yy2

                    ax = xx2 - centx
                    ay = yy2 - centy
                    bx = xx1 - centx
                    by = yy1 - centy

                    angleA = Math.Atan2(ay, ax)
                    angleB = Math.Atan2(by, bx)

                    If angleB <= angleA Then angleB += 2 * Math.PI
                    angle = angleB - angleA

                    radius = Math.Sqrt(ax * ax + ay * ay)
                    length = radius * angle

                    ' About one sample per unit of arc length: ceil(15.7) = 16 gives 17 points
                    ' from start to end, each widening the bounds.
                    For a52 = 0 To Math.Ceiling(length / 1)
                        nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (a52 / Math.Ceiling(length / 1))), 4)
                        ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (a52 / Math.Ceiling(length / 1))), 4)
                        xx2 = nx : yy2 = ny
                        If xx2 > xp Then xp = xx2
                        If xx2 < xn Then xn = xx2
                        If yy2 > yp Then yp = yy2
                        If yy2 < yn Then yn = yy2
                    Next
                End If

                ' G02 swaps roles: angleA is the end angle and angleB the start, so the
                ' counterclockwise sweep from end to start is the clockwise arc, and counting the
                ' loop down walks it from start to end.
                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G02" Then
                    xx1 = x1 : xx2 = x2
                    yy1 = y1 : yy2 = y2
                    ii1 = i1 : jj1 = j1

                    centx = ii1 + xx2
                    centy = jj1 + yy2

                    ax = xx2 - centx
                    ay = yy2 - centy
                    bx = xx1 - centx
                    by = yy1 - centy

                    angleA = Math.Atan2(by, bx)
                    angleB = Math.Atan2(ay, ax)

                    If angleB <= angleA Then angleB += 2 * Math.PI
                    angle = angleB - angleA

                    radius = Math.Sqrt(ax * ax + ay * ay)
                    length = radius * angle

                    For a53 = Math.Ceiling(length / 1) To 0 Step -1
                        nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (a53 / Math.Ceiling(length / 1))), 4)
                        ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (a53 / Math.Ceiling(length / 1))), 4)
                        xx2 = nx : yy2 = ny
                        If xx2 > xp Then xp = xx2
                        If xx2 < xn Then xn = xx2
                        If yy2 > yp Then yp = yy2
                        If yy2 < yn Then yn = yy2
                    Next

                End If

            End If
            ' Every G line's end point becomes the next line's start, rapids included, so an arc
            ' after a G00 starts at the right place.
            x2 = x1
            y2 = y1
        Next

        Dim lenx As Double
        Dim leny As Double

        lenx = Math.Round(Math.Sqrt((xn - xp) ^ 2), 4)

        leny = Math.Round(Math.Sqrt((yn - yp) ^ 2), 4)


        ' A job with no extent along an axis is widened to 0.1 so the scale and grid spacing below
        ' don't divide by zero.
        If lenx = 0 Then : lenx = 0.1 : xn = xn - 0.05 : xp = xp + 0.05 : End If
        If leny = 0 Then : leny = 0.1 : yn = yn - 0.05 : yp = yp + 0.05 : End If

        ' With a digitize file the bounds are the digitized corners, so drawdots lays its grid
        ' exactly on the digitized points.
        If digitizefile = True Then

            lenx = Math.Round(digitizelengtex, 4)

            leny = Math.Round(digitizelengtey, 4)

            xn = digixn : xp = digixp : yn = digiyn : yp = digiyp

            myform.Lxl.Text = "X length = " & (lenx - 0.0188)
            myform.Lyl.Text = "Y length = " & (leny - 0.0188)

        Else

            myform.Lxl.Text = "X length = " & lenx

            myform.Lyl.Text = "Y length = " & leny

            ' Otherwise the grid is padded 0.1 beyond the job on each side: X 0..50 becomes
            ' -0.1..50.1.
            lenx = lenx + 0.01
            leny = leny + 0.01
            xn = xn - 0.1
            xp = xp + 0.1
            yn = yn - 0.1
            yp = yp + 0.1
        End If

        Dim refmidx As Double
        Dim refmidy As Double

        ' Center of the area, mapped to the middle of PictureBox1 below.
        refmidx = xn + lenx / 2

        refmidy = yn + leny / 2


        If digitizefile = True Then
            ' Scale that fits 90% of the box along each axis; taking the smaller keeps the aspect.
            ' Example: width 800 over 100 units gives 7.2, height 550 over 50 gives 9.9, so 7.2 is
            ' used. x1 is borrowed as a temporary and reset next.
            factor = myform.PictureBox1.Width / digitizelengtex * 0.9
            x1 = myform.PictureBox1.Height / digitizelengtey * 0.9
        Else
            factor = myform.PictureBox1.Width / lenx * 0.9
            x1 = myform.PictureBox1.Height / leny * 0.9
        End If


        If factor > x1 Then factor = x1
        ' Pass 2 needs the parser's end points back at the origin, as pass 1 started.
        x1 = 0
        x2 = 0
        y1 = 0
        y2 = 0
        ' Offsets that put refmid at the box center once Y is flipped.
        cx = myform.PictureBox1.Width / 2 - (refmidx * factor)
        cy = myform.PictureBox1.Height / 2 + (refmidy * factor)


        Dim blue As New Pen(Color.DodgerBlue)
        Dim red As New Pen(Color.Red)
        Dim green As New Pen(Color.Green)
        Dim pink As New Pen(Color.Pink)
        Dim yel As New Pen(Color.Yellow)

        blue.Width = 2
        red.Width = 2
        green.Width = 2
        yel.Width = 1

        ' Matrix (1,0,0,-1,cx,cy) flips Y so it grows upward and shifts by cx, cy; coordinates are
        ' multiplied by factor before drawing, so the matrix does no scaling. Pixel y = cy -
        ' y*factor, which is half the height at y = refmidy.
        p.Transform = New Drawing2D.Matrix(1, 0, 0, -1, cx, cy)
        p.SmoothingMode = SmoothingMode.AntiAlias
        g.Transform = New Drawing2D.Matrix(1, 0, 0, -1, cx, cy)
        g.SmoothingMode = SmoothingMode.AntiAlias

        g.Clear(Color.Black)
        ' A small red cross marks the job origin.
        g.DrawLine(red, -10, -10, 10, 10)
        g.DrawLine(red, 10, -10, -10, 10)

        ' Pass 2 repeats pass 1's parsing and arc math on scaled coordinates, drawing instead of
        ' measuring.
        For say1 = 0 To tl - 1
            lijnenarray(say1) = UCase(lijnenarray(say1))

            If Microsoft.VisualBasic.Left(lijnenarray(say1), 1) = "G" Then
                parts = Split(lijnenarray(say1), " ")
                For say4 = 0 To lijnenarray(say1).Split(" ").Length - 1
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "X" Then
                        x1 = Val(Replace(parts(say4), "X", ""))
                    End If

                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "Y" Then
                        y1 = Val(Replace(parts(say4), "Y", ""))
                    End If
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "I" Then
                        i1 = Val(Replace(parts(say4), "I", ""))
                    End If
                    If Microsoft.VisualBasic.Left(parts(say4), 1) = "J" Then
                        j1 = Val(Replace(parts(say4), "J", ""))
                    End If
                Next

                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G01" Then
                    xx1 = x1 * factor
                    xx2 = x2 * factor
                    yy1 = y1 * factor
                    yy2 = y2 * factor

                    g.DrawLine(blue, xx1, yy1, xx2, yy2)
                End If

                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G81" Then
                    xx1 = x1 * factor
                    xx2 = x2 * factor
                    yy1 = y1 * factor
                    yy2 = y2 * factor

                    ' G81 points get a yellow circle half a job unit across, centered on the hole.
                    g.DrawEllipse(yel, (xx1) - (factor / 4), (yy1) - (factor / 4), (factor / 2), (factor / 2))
                End If


                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G03" Then
                    xx1 = x1 * factor
                    xx2 = x2 * factor
                    yy1 = y1 * factor
                    yy2 = y2 * factor
                    ii1 = i1 * factor
                    jj1 = j1 * factor

                    centx = ii1 + xx2
                    centy = jj1 + yy2

                    ax = xx2 - centx
                    ay = yy2 - centy
                    bx = xx1 - centx
                    by = yy1 - centy

                    angleA = Math.Atan2(ay, ax)
                    angleB = Math.Atan2(by, bx)

                    If angleB <= angleA Then angleB += 2 * Math.PI
                    angle = angleB - angleA

                    radius = Math.Sqrt(ax * ax + ay * ay)
                    length = radius * angle

                    ' Each sample is joined by a chord to the previous one; the first chord runs
                    ' from the start to itself.
                    For a52 = 0 To Math.Ceiling(length / 1)
                        nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (a52 / Math.Ceiling(length / 1))), 4)
                        ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (a52 / Math.Ceiling(length / 1))), 4)
                        g.DrawLine(blue, nx, ny, xx2, yy2)
                        xx2 = nx : yy2 = ny
                    Next

                End If

                If Microsoft.VisualBasic.Left(lijnenarray(say1), 3) = "G02" Then
                    xx1 = x1 * factor
                    xx2 = x2 * factor
                    yy1 = y1 * factor
                    yy2 = y2 * factor
                    ii1 = i1 * factor
                    jj1 = j1 * factor

                    centx = ii1 + xx2
                    centy = jj1 + yy2

                    ax = xx2 - centx
                    ay = yy2 - centy
                    bx = xx1 - centx
                    by = yy1 - centy

                    angleA = Math.Atan2(by, bx)
                    angleB = Math.Atan2(ay, ax)

                    If angleB <= angleA Then angleB += 2 * Math.PI
                    angle = angleB - angleA

                    radius = Math.Sqrt(ax * ax + ay * ay)
                    length = radius * angle

                    For a53 = Math.Ceiling(length / 1) To 0 Step -1
                        nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (a53 / Math.Ceiling(length / 1))), 4)
                        ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (a53 / Math.Ceiling(length / 1))), 4)
                        g.DrawLine(blue, nx, ny, xx2, yy2)
                        xx2 = nx : yy2 = ny
                    Next
                End If
            End If
            x2 = x1
            y2 = y1
        Next
        blue.Dispose()
        pink.Dispose()
        green.Dispose()
        red.Dispose()
        yel.Dispose()
        myform.PictureBox1.Image = mijnbmp

        ' drawdots runs last since it needs the padded bounds and the factor set above.
        drawdots()

        myform.warning.Text = ""
        myform.Refresh()

    End Sub

    Public Shared Sub trans()
        writeini()
        ' transfer sets the form's controls and reads what duzen built, so it runs on the form's
        ' thread too.
        transfer()
    End Sub

    ''' <summary>
    ''' Builds the output program in TextBox2 and in EvteZa.ACA beside the host executable, then has
    ''' the host load it. Without the digitize option it first writes a probing pass that visits the
    ''' grid in a zigzag and stores each measured Z in the point's numbered variable. Unless Create
    ''' is checked it then rewrites lijnenarray: other lines pass through, G00 Z is shifted, and
    ''' G01, G02, G03 and G81 get Z from a bilinear blend of the four grid points around each
    ''' target, with long moves and arcs split by vsl.
    ''' </summary>
    Public Shared Sub transfer()

        ' x1, y1 and x shadow Shared fields of the same names; here x1, y1 is the job's previous
        ' end point.
        Dim x1, y1, x3, z1, z2, z3 As Single
        Dim x, z As Single
        Dim feedflag As Single
        Dim varx, vary As Single
        Dim output As System.IO.StreamWriter
        Dim lijnarray() As String
        Dim yy1, yaf1 As Integer
        Dim segmentlength, xsegment As Single
        Dim xpos2, ypos2 As Single
        Dim segmentscount As Integer
        Dim segmentnumber As Integer
        Dim xei As Single
        Dim xlength As Single
        Dim segt As Single
        Dim beforex, beforey, afterx, aftery As Single
        Dim xlast, ylast, orgx, orgy As Single
        Dim xstart, xstop, ystart, ystop, segx, segy As Single
        Dim segradx As Single


        myform.TextBox2.Text = "(created with Autoleveler plugin)" & Environment.NewLine
        myform.TextBox2.Text = myform.TextBox2.Text & "(by Example Author for UCCNC.)" & Environment.NewLine
        myform.TextBox2.Text = myform.TextBox2.Text & "(Email:author@mail.example)" & Environment.NewLine
        myform.TextBox2.Text = myform.TextBox2.Text & " " & Environment.NewLine

        myform.warning.Text = "  Sending  "
        myform.Refresh()

        ' The probing pass is written only when heights are to be measured rather than taken from
        ' a digitize file.
        If myform.use.Checked = False Then
            myform.TextBox2.Text = myform.TextBox2.Text & "(begin of probing )" & Environment.NewLine

            If myform.RadioAuto.Checked = False Then
                myform.TextBox2.Text = myform.TextBox2.Text & "(zero the tool now)" & Environment.NewLine
            End If

            ' Create brackets the probing pass with M40 and M41 and, further down, leaves the job
            ' out of the file.
            If myform.Create.Checked = True Then myform.TextBox2.Text = myform.TextBox2.Text & "M40" & Environment.NewLine

            ' Auto zero: rapid to the set XY, probe down with G31 to vpd at vzfeed, G92 Z0 makes
            ' the touch point Z zero, retract to vpc and pause with M0.
            If myform.RadioAuto.Checked = True Then
                myform.TextBox2.Text = myform.TextBox2.Text & "(Auto zero tool begins here)" & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G90" & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G00 X" & myform.Vxp.Text & " Y" & myform.Vyp.Text & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G31 Z" & vpd & " F" & vzfeed & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G92 Z0" & Environment.NewLine

                myform.TextBox2.Text = myform.TextBox2.Text & "G00 Z" & vpc & Environment.NewLine & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "M0" & Environment.NewLine
            End If
            myform.TextBox2.Text = myform.TextBox2.Text & "(probing begins here)" & Environment.NewLine

            myform.TextBox2.Text = myform.TextBox2.Text & "F" & vts & Environment.NewLine
            myform.TextBox2.Text = myform.TextBox2.Text & "G00 Z" & vta & Environment.NewLine


            ' Rows with even index run left to right and odd ones right to left: (yy1+1)/2 differs
            ' from (yy1+1)\2 when yy1+1 is odd, so yy1 0 gives 0.5 against 0. That is the order
            ' opendigitize assumes for a file.
            For yy1 = 0 To tpy - 1
                ' The first row's Y shares a line with the first X ("G01 Y.. X.."); later rows put
                ' Y on its own line.
                If yy1 = 0 Then
                    myform.TextBox2.Text = myform.TextBox2.Text & "G01 Y" & interpol(0, yy1, 1) & " "
                Else
                    myform.TextBox2.Text = myform.TextBox2.Text & "G01 Y" & interpol(0, yy1, 1) & Environment.NewLine
                End If
                If (yy1 + 1) / 2 <> (yy1 + 1) \ 2 Then
                    For yaf1 = 0 To tpx - 1
                        If yy1 = 0 And yaf1 = 0 Then
                            myform.TextBox2.Text = myform.TextBox2.Text & "X" & interpol(yaf1, yy1, 0) & Environment.NewLine
                        Else
                            myform.TextBox2.Text = myform.TextBox2.Text & "G01 X" & interpol(yaf1, yy1, 0) & Environment.NewLine
                        End If
                        ' For each point: lower to vpc, probe to vpd, store #5063 into the point's
                        ' variable (#100, #101 and so on), then rise to vta at vts.
                        myform.TextBox2.Text = myform.TextBox2.Text & "G01 Z" & vpc & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "G31 Z" & vpd & " F" & vzfeed & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "#" & interpol(yaf1, yy1, 2) & "=#5063" & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "G01 Z" & vta & " F" & vts & Environment.NewLine
                    Next
                Else
                    For yaf1 = tpx - 1 To 0 Step -1
                        myform.TextBox2.Text = myform.TextBox2.Text & "G01 X" & interpol(yaf1, yy1, 0) & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "G01 Z" & vpc & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "G31 Z" & vpd & " F" & vzfeed & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "#" & interpol(yaf1, yy1, 2) & "=#5063" & Environment.NewLine
                        myform.TextBox2.Text = myform.TextBox2.Text & "G01 Z" & vta & " F" & vts & Environment.NewLine
                    Next
                End If
            Next

            If myform.Create.Checked = True Then myform.TextBox2.Text = myform.TextBox2.Text & "M41" & Environment.NewLine

            myform.TextBox2.Text = myform.TextBox2.Text & "M0" & Environment.NewLine


            If myform.RadioAuto.Checked = True Then
                myform.TextBox2.Text = myform.TextBox2.Text & "(Auto zero tool begins here)" & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G90" & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G00 X" & myform.Vxp.Text & " Y" & myform.Vyp.Text & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G31 Z" & vpd & " F" & vzfeed & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "G92 Z0" & Environment.NewLine

                myform.TextBox2.Text = myform.TextBox2.Text & "G00 Z" & vpc & Environment.NewLine & Environment.NewLine
                myform.TextBox2.Text = myform.TextBox2.Text & "M0" & Environment.NewLine
            ElseIf myform.Create.Checked = False Then
                myform.TextBox2.Text = myform.TextBox2.Text & "(If necessary zero the tool now)" & Environment.NewLine
            End If

        End If

        ' A new writer replaces any earlier file; the probing text goes first.
        output = New System.IO.StreamWriter(Trim(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\EvteZa.ACA"))
        output.WriteLine(myform.TextBox2.Text)

        ' The job comes from lijnenarray, so duzen must have run; only lines starting with G00,
        ' G01, G02, G03 or G81 followed by a space count as moves.
        If myform.Create.Checked = False Then
            x1 = 0
            y1 = 0
            varx = 0
            vary = 0
            ilkkez = 0
            For Each line As String In lijnenarray
                line = Replace(line, vbCr, "")
                line = Replace(line, vbLf, "")
                line = Trim(line)
                ' Other lines pass through. A tool change (M06, matched with a trailing space so
                ' it may end the line) gets a re-zero block or a pause.
                If Microsoft.VisualBasic.Left(line, 4) <> "G00 " And Microsoft.VisualBasic.Left(line, 4) <> "G01 " And Microsoft.VisualBasic.Left(line, 4) <> "G02 " And Microsoft.VisualBasic.Left(line, 4) <> "G03 " And Microsoft.VisualBasic.Left(line, 4) <> "G81 " Then
                    output.Write(vbCrLf & line)

                    If InStr(line & " ", "M06 ") <> 0 Then
                        If myform.RadioAuto.Checked = True Then
                            output.Write(vbCrLf & vbCrLf & "(Auto zero tool begins here)")
                            output.Write(vbCrLf & "M0")
                            output.Write(vbCrLf & "G00 X" & myform.Vxp.Text & " Y" & myform.Vyp.Text)
                            output.Write(vbCrLf & "G31 Z" & vpd & " F" & vzfeed)
                            output.Write(vbCrLf & "G92 Z0")

                            output.Write(vbCrLf & "G00 Z" & vpc)
                            output.Write(vbCrLf & "M0")
                        Else
                            output.Write(vbCrLf & vbCrLf & "(If necessary zero the tool now)")
                            output.Write(vbCrLf & "M0")
                        End If
                    End If


                Else

                    feedflag = 0
                    z2 = 0
                    lijnarray = line.Split(" ")
                    For z1 = 0 To lijnarray.Length - 1
                        ' x3 is the G number; 0, 1, 2, 3 or 81 selects a branch below.
                        If InStr(lijnarray(z1), "G") <> 0 Then : x3 = Val(Replace(lijnarray(z1), "G", "")) : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "F" Then : xei = Val(Replace(lijnarray(z1), "F", "")) : feedflag = 1 : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "X" Then : varx = Val(Replace(lijnarray(z1), "X", "")) : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "Y" Then : vary = Val(Replace(lijnarray(z1), "Y", "")) : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "Z" Then : z3 = Val(Replace(lijnarray(z1), "Z", "")) : z2 = 1 : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "I" Then : xpos2 = Val(Replace(lijnarray(z1), "I", "")) : End If
                        If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "J" Then : ypos2 = Val(Replace(lijnarray(z1), "J", "")) : End If
                    Next

                    ' G81: find the grid cell holding (varx, vary). The second X loop takes the
                    ' first column whose X exceeds the point: grid X 0, 5, 10 and X 7 give lings
                    ' 1, rechts 2. On an exact match at 5 it still moves on to columns 1 and 2,
                    ' but x then comes out 0.
                    If x3 = 81 Then
                        For xar = 0 To tpx - 1
                            If varx = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                        Next
                        For xar = 0 To tpx - 1
                            If varx < interpol(xar, 0, 0) Then
                                If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                rechts = xar
                                Exit For
                            End If
                        Next
                        For yar = 0 To tpy - 1
                            If vary = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                        Next
                        For yar = 0 To tpy - 1
                            If vary < interpol(0, yar, 1) Then
                                If yar > 0 Then onder = yar - 1 Else onder = yar
                                boven = yar
                                Exit For
                            End If
                        Next


                        ' Corner numbers: A upper left, B upper right, C lower left, D lower
                        ' right.
                        A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                        ' z is the fraction from the upper row down to the lower: rows at Y 0 and
                        ' 5 with Y 2 give (5-2)/(5-0) = 0.6; a point on the upper row gives 0
                        ' without dividing.
                        If interpol(lings, boven, 1) - vary = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - vary) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                        ' x is the fraction from the left column to the right: columns 5 and 10
                        ' with X 7 give (5-7)/(5-10) = 0.4; a zero column width also gives 0.
                        If interpol(lings, boven, 0) - varx = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - varx) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                        If myform.use.Checked = True Then
                            ' Digitize option: the same blend is computed here from digitizedata
                            ' rows A to D and written as numbers; var52 runs down the left edge
                            ' and var51 down the right.
                            var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                            var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                            output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & z3)
                        Else
                            ' Probing option: the blend is left to the controller. #52 = A +
                            ' z*(C-A) on the left edge, #51 the same on the right, #50 = #52 +
                            ' x*(#51-#52). Example: A 1.0, C 2.0, z 0.6 give #52 = 1.6. Vtzh is
                            ' subtracted and the line's own Z added.
                            output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                            output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                            output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text & "+" & z3)
                        End If
                        ' Rise to vta - Vtzh, rapid over the hole, drop to vtc (the third
                        ' expression reduces to vtc), then drill with Z#50. Example: vta 5, Vtzh
                        ' 1, vtc 2 give Z4 then Z2. VB converts Vtzh's text to a number for the
                        ' subtraction.
                        output.Write(vbCrLf & "G00 Z" & vta - myform.Vtzh.Text)
                        output.Write(vbCrLf & "G00 X" & Trim(Str(varx)) & " Y" & Trim(Str(vary)))
                        output.Write(vbCrLf & "G00 Z" & vta - myform.Vtzh.Text - (vta - myform.Vtzh.Text - vtc))
                        output.Write(vbCrLf & "G81 X" & Trim(Str(varx)) & " Y" & Trim(Str(vary)) & " Z#50 F" & Trim(Str(xei)))

                    End If

                    ' G00: a Z word becomes Z + vta - Vtzh, so Z2 with vta 5 and Vtzh 1 gives Z6;
                    ' other words are copied with a space after each, and zapirt makes the next
                    ' G01 come down first.
                    If x3 = 0 Then
                        If z2 = 1 Then
                            output.Write(vbCrLf)
                            For z1 = 0 To lijnarray.Length - 1
                                If Microsoft.VisualBasic.Left(lijnarray(z1), 1) = "Z" Then
                                    output.Write("Z")
                                    z3 = Val(Replace(lijnarray(z1), "Z", ""))
                                    output.Write(-Val(myform.Vtzh.Text) + Math.Round(z3, 4) + vta)
                                    zapirt = True
                                Else
                                    output.Write(lijnarray(z1) & " ")
                                End If
                            Next
                        Else
                            output.Write(vbCrLf & line)
                        End If


                    End If

                    ' G01: after a rapid that set Z, a G00 Z#50 drops to the blended height at
                    ' this move's target plus vtc, before any XY motion.
                    If x3 = 1 Then
                        If zapirt = True Then
                            'interpolation here

                            For xar = 0 To tpx - 1
                                If varx = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                            Next
                            For xar = 0 To tpx - 1
                                If varx < interpol(xar, 0, 0) Then
                                    If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                    rechts = xar
                                    Exit For
                                End If
                            Next
                            For yar = 0 To tpy - 1
                                If vary = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                            Next
                            For yar = 0 To tpy - 1
                                If vary < interpol(0, yar, 1) Then
                                    If yar > 0 Then onder = yar - 1 Else onder = yar
                                    boven = yar
                                    Exit For
                                End If
                            Next

                            A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                            If interpol(lings, boven, 1) - vary = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - vary) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                            If interpol(lings, boven, 0) - varx = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - varx) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                            If myform.use.Checked = True Then
                                var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                                var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                                output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & vtc)
                            Else
                                output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                                output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                                output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text - vtc)
                            End If
                            output.Write(vbCrLf & "G00 Z#50")
                            zapirt = False
                        End If
                        ' Straight-line distance from the previous end point (x1, y1) to the
                        ' target.
                        segradx = Math.Round(Math.Sqrt((x1 - varx) ^ 2 + (y1 - vary) ^ 2), 4)

                        ' Longer moves are cut by vsl: (0,0) to (10,0) with vsl 3 gives ceil(3.33)
                        ' - 1 = 3 inner points; the step is 10/3.33 = 3, so pieces end at 3, 6, 9
                        ' and the final move to 10 is written after the loop.
                        If segradx > vsl Then

                            xstart = varx : ystart = vary
                            segt = Math.Atan2(varx - x1, vary - y1) * 180 / Math.PI
                            segmentlength = Math.Ceiling(segradx / vsl) - 1
                            segradx = segradx / vsl
                            segx = (varx - x1) / segradx
                            segy = (vary - y1) / segradx
                            For xsegment = 1 To segmentlength
                                xstop = x1 + (segx * xsegment)
                                ystop = y1 + (segy * xsegment)

                                For xar = 0 To tpx - 1
                                    If xstop = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                                Next
                                For xar = 0 To tpx - 1
                                    If xstop < interpol(xar, 0, 0) Then
                                        If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                        rechts = xar
                                        Exit For
                                    End If
                                Next
                                For yar = 0 To tpy - 1
                                    If ystop = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                                Next
                                For yar = 0 To tpy - 1
                                    If ystop < interpol(0, yar, 1) Then
                                        If yar > 0 Then onder = yar - 1 Else onder = yar
                                        boven = yar
                                        Exit For
                                    End If
                                Next

                                A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                                If interpol(lings, boven, 1) - ystop = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - ystop) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                                If interpol(lings, boven, 0) - xstop = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - xstop) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                                If myform.use.Checked = True Then
                                    var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                                    var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                                    output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & z3)
                                Else
                                    output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                                    output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                                    output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text & "+" & z3)
                                End If


                                ' F is written only on the first piece, then cleared so later
                                ' pieces and the final move inherit it.
                                If feedflag = 1 Then
                                    output.Write(vbCrLf & "G01 X" & xstop & " Y" & ystop & " Z#50 F" & Trim(Str(xei)))
                                    feedflag = 0
                                Else
                                    output.Write(vbCrLf & "G01 X" & xstop & " Y" & ystop & " Z#50")
                                End If
                            Next
                            varx = xstart : vary = ystart

                        End If

                        ' Final move to the target (the whole move if it was short) with its own
                        ' blended Z.
                        For xar = 0 To tpx - 1
                            If varx = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                        Next
                        For xar = 0 To tpx - 1
                            If varx < interpol(xar, 0, 0) Then
                                If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                rechts = xar
                                Exit For
                            End If
                        Next
                        For yar = 0 To tpy - 1
                            If vary = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                        Next
                        For yar = 0 To tpy - 1
                            If vary < interpol(0, yar, 1) Then
                                If yar > 0 Then onder = yar - 1 Else onder = yar
                                boven = yar
                                Exit For
                            End If
                        Next


                        A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                        If interpol(lings, boven, 1) - vary = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - vary) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                        If interpol(lings, boven, 0) - varx = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - varx) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                        If myform.use.Checked = True Then
                            var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                            var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                            output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & z3)
                        Else
                            output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                            output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                            output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text & "+" & z3)
                        End If

                        If feedflag = 1 Then
                            output.Write(vbCrLf & "G01 X" & Trim(Str(varx)) & " Y" & Trim(Str(vary)) & " Z#50 F" & Trim(Str(xei)))
                            feedflag = 0
                        Else
                            output.Write(vbCrLf & "G01 X" & Trim(Str(varx)) & " Y" & Trim(Str(vary)) & " Z#50")
                        End If
                    End If

                    ' G02: the center is the previous end point plus I, J; as in duzen, angleA is
                    ' the end angle and angleB the start, so counting down walks clockwise from
                    ' start to end.
                    If x3 = 2 Then

                        centx = xpos2 + x1
                        centy = ypos2 + y1

                        ax = x1 - centx
                        ay = y1 - centy
                        bx = varx - centx
                        by = vary - centy

                        angleA = Math.Atan2(by, bx)
                        angleB = Math.Atan2(ay, ax)

                        If angleB <= angleA Then angleB += 2 * Math.PI
                        angle = angleB - angleA

                        radius = Math.Sqrt(ax * ax + ay * ay)
                        length = radius * angle

                        ' Pieces of about vsl/0.8: arc length 10 and vsl 2 give ceil(4) = 4 pieces
                        ' from 5 samples.
                        segmentscount = Math.Ceiling(length / vsl * 0.8)
                        For segmentnumber = segmentscount To 0 Step -1
                            nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (segmentnumber / segmentscount)), 5)
                            ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (segmentnumber / segmentscount)), 5)
                            ' Taken before xlast is updated, so each small arc's I, J run from its
                            ' own start (the previous sample) to the shared center.
                            beforex = Math.Round(centx - xlast, 4)
                            beforey = Math.Round(centy - ylast, 4)

                            ' The first sample is the start point itself and only seeds xlast and
                            ' ylast.
                            If segmentnumber < segmentscount Then

                                For xar = 0 To tpx - 1
                                    If nx = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                                Next
                                For xar = 0 To tpx - 1
                                    If nx < interpol(xar, 0, 0) Then
                                        If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                        rechts = xar
                                        Exit For
                                    End If
                                Next
                                For yar = 0 To tpy - 1
                                    If ny = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                                Next
                                For yar = 0 To tpy - 1
                                    If ny < interpol(0, yar, 1) Then
                                        If yar > 0 Then onder = yar - 1 Else onder = yar
                                        boven = yar
                                        Exit For
                                    End If
                                Next

                                A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                                If interpol(lings, boven, 1) - ny = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - ny) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                                If interpol(lings, boven, 0) - nx = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - nx) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                                If myform.use.Checked = True Then
                                    var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                                    var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                                    output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & z3)
                                Else
                                    output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                                    output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                                    output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text & "+" & z3)
                                End If

                                If feedflag = 1 Then
                                    output.Write(vbCrLf & "G02 X" & Trim(Str(nx)) & " Y" & Trim(Str(ny)) & " I" & Trim(Str(beforex)) & " J" & Trim(Str(beforey)) & " Z#50 F" & Trim(Str(xei)))
                                    feedflag = 0
                                Else
                                    output.Write(vbCrLf & "G02 X" & Trim(Str(nx)) & " Y" & Trim(Str(ny)) & " I" & Trim(Str(beforex)) & " J" & Trim(Str(beforey)) & " Z#50")
                                End If
                            End If
                            xlast = nx
                            ylast = ny
                        Next    'Next segment
                    End If

                    ' G03 mirrors G02 with the sweep counted up from the start angle; sample 0
                    ' only seeds orgx and orgy.
                    If x3 = 3 Then
                        centx = xpos2 + x1
                        centy = ypos2 + y1

                        ax = x1 - centx
                        ay = y1 - centy
                        bx = varx - centx
                        by = vary - centy

                        angleA = Math.Atan2(ay, ax)
                        angleB = Math.Atan2(by, bx)

                        If angleB <= angleA Then angleB += 2 * Math.PI
                        angle = angleB - angleA

                        radius = Math.Sqrt(ax * ax + ay * ay)
                        length = radius * angle

                        segmentscount = Math.Ceiling(length / vsl * 0.8)
                        For segmentnumber = 0 To segmentscount
                            nx = Math.Round(centx + radius * Math.Cos(angleA + angle * (segmentnumber / segmentscount)), 5)
                            ny = Math.Round(centy + radius * Math.Sin(angleA + angle * (segmentnumber / segmentscount)), 5)
                            afterx = Math.Round(centx - orgx, 4)
                            aftery = Math.Round(centy - orgy, 4)

                            If segmentnumber > 0 Then

                                For xar = 0 To tpx - 1
                                    If nx = interpol(xar, 0, 0) Then lings = xar : rechts = xar : Exit For
                                Next
                                For xar = 0 To tpx - 1
                                    If nx < interpol(xar, 0, 0) Then
                                        If xar > 0 Then : lings = xar - 1 : Else : lings = xar : End If
                                        rechts = xar
                                        Exit For
                                    End If
                                Next
                                For yar = 0 To tpy - 1
                                    If ny = interpol(0, yar, 1) Then onder = yar : boven = yar : Exit For
                                Next
                                For yar = 0 To tpy - 1
                                    If ny < interpol(0, yar, 1) Then
                                        If yar > 0 Then onder = yar - 1 Else onder = yar
                                        boven = yar
                                        Exit For
                                    End If
                                Next

                                A = interpol(lings, boven, 2) : B = interpol(rechts, boven, 2) : C = interpol(lings, onder, 2) : D = interpol(rechts, onder, 2)

                                If interpol(lings, boven, 1) - ny = 0 Then : z = 0 : Else : z = (interpol(lings, boven, 1) - ny) / (interpol(lings, boven, 1) - interpol(lings, onder, 1)) : End If '0/0 error

                                If interpol(lings, boven, 0) - nx = 0 Then : x = 0 : Else : xlength = interpol(lings, boven, 0) - interpol(rechts, boven, 0) : x = (interpol(lings, boven, 0) - nx) / xlength : If xlength = 0 Then : x = 0 : End If : End If

                                If myform.use.Checked = True Then
                                    var52 = Math.Round(digitizedata(A, 2) + Math.Round(z, 4) * digitizedata(C, 2) - Math.Round(z, 4) * digitizedata(A, 2), 4)
                                    var51 = Math.Round(digitizedata(B, 2) + Math.Round(z, 4) * digitizedata(D, 2) - Math.Round(z, 4) * digitizedata(B, 2), 4)
                                    output.Write(vbCrLf & "#50=[" & var52 & "+" & Math.Round(x, 4) & "*" & var51 & "-" & Math.Round(x, 4) & "*" & var52 & "]-" & myform.Vtzh.Text & "+" & z3)
                                Else
                                    output.Write(vbCrLf & "#52=[#" & A & "+" & Math.Round(z, 4) & "*#" & C & "-" & Math.Round(z, 4) & "*#" & A & "]")
                                    output.Write(vbCrLf & "#51=[#" & B & "+" & Math.Round(z, 4) & "*#" & D & "-" & Math.Round(z, 4) & "*#" & B & "]")
                                    output.Write(vbCrLf & "#50=[#52+" & Math.Round(x, 4) & "*#51-" & Math.Round(x, 4) & "*#52]-" & myform.Vtzh.Text & "+" & z3)
                                End If

                                If feedflag = 1 Then
                                    output.Write(vbCrLf & "G03 X" & Trim(Str(nx)) & " Y" & Trim(Str(ny)) & " I" & Trim(Str(afterx)) & " J" & Trim(Str(aftery)) & " Z#50 F" & Trim(Str(xei)))
                                    feedflag = 0
                                Else
                                    output.Write(vbCrLf & "G03 X" & Trim(Str(nx)) & " Y" & Trim(Str(ny)) & " I" & Trim(Str(afterx)) & " J" & Trim(Str(aftery)) & " Z#50")
                                End If
                            End If
                            orgx = nx
                            orgy = ny
                        Next    'Next segment
                    End If

                    ' Each motion line's target becomes the next line's start, used by the
                    ' distance split and the arc centers.
                    x1 = varx
                    y1 = vary
                End If
            Next

        End If
        myform.warning.Text = ""
        myform.Refresh()

        ' The writer is closed before the host loads the file; filenaam now names the generated
        ' program.
        output.Close()
        UC.Loadfile(Trim(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\EvteZa.ACA"))
        filenaam = Trim(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\EvteZa.ACA")
    End Sub

    ''' <summary>
    ''' Writes the settings one per line in the order readini expects, swversion first and the radio
    ''' states as True/False text, followed by 51 lines of "0".
    ''' </summary>
    Public Shared Sub writeini()
        Dim sonra As Integer
        Dim output As New System.IO.StreamWriter(inifile)

        output.WriteLine(swversion)
        output.WriteLine(myform.Vtzh.Text)
        output.WriteLine(vpc)
        output.WriteLine(vpd)
        output.WriteLine(myform.Vpsx.Value)
        output.WriteLine(myform.Vpsy.Value)
        output.WriteLine(vsl)
        output.WriteLine(vzfeed)
        output.WriteLine(vta)
        output.WriteLine(vts)
        output.WriteLine(vtc)
        output.WriteLine(myform.RadioManual.Checked)
        output.WriteLine(myform.RadioAuto.Checked)
        output.WriteLine(myform.Vxp.Text)
        output.WriteLine(myform.Vyp.Text)

        For sonra = 0 To 50
            output.WriteLine("0")
        Next

        output.Close()

    End Sub

    ''' <summary>
    ''' Loads settings in writeini's order. A first line other than swversion, or any read or
    ''' conversion failure such as non-integer text for Convert.ToInt32, shows a message and deletes
    ''' the ini; a missing file is written from the current values instead.
    ''' </summary>
    Public Shared Sub readini()
        On Error GoTo errhandle
        If System.IO.File.Exists(inifile) = False Then
            GoTo nofile
        End If
        Dim input As New System.IO.StreamReader(inifile)

        If input.ReadLine = swversion Then
            myform.Vtzh.Text = input.ReadLine
            vpc = Convert.ToInt32(input.ReadLine)
            vpd = Convert.ToInt32(input.ReadLine)
            myform.Vpsx.Value = Convert.ToInt32(input.ReadLine)
            myform.Vpsy.Value = Convert.ToInt32(input.ReadLine)
            vsl = Convert.ToInt32(input.ReadLine)
            vzfeed = Convert.ToInt32(input.ReadLine)
            vta = Convert.ToInt32(input.ReadLine)
            vts = Convert.ToInt32(input.ReadLine)
            vtc = Convert.ToInt32(input.ReadLine)
            ' VB converts the "True"/"False" text to Boolean on assignment.
            myform.RadioManual.Checked = input.ReadLine
            myform.RadioAuto.Checked = input.ReadLine
            myform.Vxp.Text = input.ReadLine
            myform.Vyp.Text = input.ReadLine
        Else
errhandle:
            MsgBox("error ini file... removing file.")
            input.Close()
            File.Delete(inifile)
            Exit Sub
        End If

        input.Close()
        Exit Sub
nofile:
        writeini()
    End Sub


    ''' <summary>
    ''' Clears both previews and labels, forgets the digitize file and disables sending and the grid
    ''' counts until a job loads again; the digitize file controls are enabled only while the option
    ''' is on.
    ''' </summary>
    Public Shared Sub startover()

        p.Clear(Color.Transparent)
        myform.PictureBox2.Image = pmijnbmp
        g.Clear(Color.Black)
        myform.PictureBox1.Image = mijnbmp
        myform.Lxl.Text = "X length = "
        myform.Lyl.Text = "Y length = "
        myform.Ll.Text = "Lines = "
        myform.TextBox1.Text = "none"
        myform.Text = "EvteZa - "
        myform.BtnToUCCNC.Enabled = False
        digitizefile = False

        myform.Vpsx.Enabled = False
        myform.Vpsy.Enabled = False
        If myform.use.Checked = True Then
            myform.TextBox1.Enabled = True
            myform.Button1.Enabled = True
        Else
            myform.TextBox1.Enabled = False
            myform.Button1.Enabled = False
        End If

    End Sub

End Class
