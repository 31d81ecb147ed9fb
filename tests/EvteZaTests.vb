Imports EvteZa

''' <summary>
''' EvteZa's jobs, through UCCNCplugin joined to the host stand-in's Entry as the host joins it.
''' </summary>
Public Class EvteZaTests
    Implements IDisposable

    Private ReadOnly Host As New Plugininterface.Entry
    Private ReadOnly Plugin As New UCCNCplugin
    Private ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "evteza-tests")).FullName
    Private ReadOnly Aca As String = Path.GetDirectoryName(Application.ExecutablePath) & "\EvteZa.ACA"
    ''' <summary>
    ''' A job with rapids, feed moves (one longer than the segment length), a G03 arc that bulges
    ''' to X 30, a tool change and a drilled hole.
    ''' </summary>
    Private ReadOnly Job As String = Write("job.nc", "(sample job)", "N10 G21 G90", "G0 Z5", "G0 X0 Y0", "G1 Z-1 F200",
                                          "G1 X25 Y0", "G3 X25 Y10 I0 J5", "G1 X0 Y10", "G0 Z5", "T2 M06", "G81 X5 Y5 Z-2 R1 F100", "M30")

    ''' <summary>
    ''' Settings as a user saved them: version, tool Z offset, probing altitude 2, depth -5, 3 x 3
    ''' points, segment length 10, probe feed 100, travel altitude 15, travel feed 1000, feed
    ''' altitude 2, manual zero, XP 0, YP 0.
    ''' </summary>
    Private Shared ReadOnly Settings() As String = {"1.0045", "0", "2", "-5", "3", "3", "10", "100", "15", "1000", "2", "True", "False", "0", "0"}

    Private Function Write(ByVal name As String, ParamArray lines() As String) As String
        Dim file As String = Path.Combine(Work, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>
    ''' Loads the plug-in as the host does at start.
    ''' </summary>
    Private Sub Start(ByVal ini() As String)
        If ini Is Nothing Then File.Delete(UCCNCplugin.inifile) Else File.WriteAllLines(UCCNCplugin.inifile, ini)
        Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties)
        Plugin.Init_event(Host)
        Plugin.Startup_event()
    End Sub

    ''' <summary>
    ''' Drops a file on the preview; it is read when the drop returns.
    ''' </summary>
    Private Sub Drop(ByVal file As String)
        UCCNCplugin.myform.Ltp.Text = ""
        UCCNCplugin.filenaam = file
        UCCNCplugin.filedrop = True
        UCCNCplugin.openingfile()
    End Sub

    Private Function Send() As String
        UCCNCplugin.trans()
        Return File.ReadAllText(Aca)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Plugin.Shutdown_event()
        File.Delete(UCCNCplugin.inifile)
    End Sub

    <Fact>
    Public Sub LoadGivesPropertiesAndMakesTheWindow()
        Dim properties As Plugininterface.Entry.Pluginproperties = Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties)
        Assert.Equal("EvteZa", properties.pluginname)
        Assert.Equal("1.0045", properties.pluginversion)
        Plugin.Init_event(Host)
        Assert.Same(Host, UCCNCplugin.UC)
        Assert.False(UCCNCplugin.myform.IsDisposed)
    End Sub

    <Fact>
    Public Sub FirstStartWritesTheIniAndAnotherVersionIsRemoved()
        ' Nothing is set yet on a first start.
        UCCNCplugin.vpd = 0
        UCCNCplugin.vsl = 0
        OnWindow("Settings", Sub(f) CType(f, SettingsForm).Button1.PerformClick())
        Start(Nothing)
        Dim ini() As String = File.ReadAllLines(UCCNCplugin.inifile)
        Assert.Equal("1.0045", ini(0))
        Assert.Equal("-8", ini(3))
        Plugin.Shutdown_event()

        Dim message As List(Of String) = OnMessage()
        Start({"0.9"})
        Assert.Equal({"error ini file... removing file."}, message)
        Assert.False(File.Exists(UCCNCplugin.inifile))
    End Sub

    <Fact>
    Public Sub SettingsRefuseTravelBelowProbingAndKeepWhatTheyCloseWith()
        Start(Settings)
        Dim message As New List(Of String)
        OnWindow("Settings", Sub(f)
                                 Dim dialog As SettingsForm = f
                                 dialog.Vpc.Value = 10
                                 dialog.Vta.Value = 5
                                 message = OnMessage()
                                 dialog.Button1.PerformClick()
                                 Assert.True(dialog.Visible)
                                 dialog.Vta.Value = 20
                                 dialog.Button1.PerformClick()
                             End Sub)
        UCCNCplugin.myform.BtnSettings.PerformClick()
        Assert.StartsWith("travel altitude should be greater then probing altitude!", message.Single())
        Assert.Equal(10, UCCNCplugin.vpc)
        Assert.Equal(20, UCCNCplugin.vta)
        Assert.Equal("20", File.ReadAllLines(UCCNCplugin.inifile)(8))
    End Sub

    <Fact>
    Public Sub OpeningAJobMeasuresItAndBuildsTheGrid()
        Start(Settings)
        Dim offThread As Boolean
        AddHandler UCCNCplugin.myform.Ll.TextChanged, Sub() offThread = offThread Or UCCNCplugin.myform.Ll.InvokeRequired
        Drop(Job)
        Dim form As PluginForm = UCCNCplugin.myform
        ' The job is read on the window's thread, and completely before sending is enabled.
        Assert.False(offThread)
        Assert.Equal("EvteZa - " & Job, form.Text)
        Assert.Equal("Lines = " & Str(11), form.Ll.Text)
        ' The G03 arc from (25,0) to (25,10) around (25,5) reaches X 30.
        Assert.Equal("X length = 30", form.Lxl.Text)
        Assert.Equal("Y length = 10", form.Lyl.Text)
        Assert.Equal("TotalPoints = 9", form.Ltp.Text)
        Assert.True(form.BtnToUCCNC.Enabled)
        ' The bounds are padded by 0.1: X -0.1 to 30.1 and Y -0.1 to 10.1 in 3 x 3 points.
        Assert.Equal({-0.1F, 15.0F, 30.1F}, {UCCNCplugin.interpol(0, 0, 0), UCCNCplugin.interpol(1, 0, 0), UCCNCplugin.interpol(2, 2, 0)})
        Assert.Equal({-0.1F, 5.0F, 10.1F}, {UCCNCplugin.interpol(0, 0, 1), UCCNCplugin.interpol(0, 1, 1), UCCNCplugin.interpol(2, 2, 1)})
        Assert.Equal({100.0F, 103.0F, 108.0F}, {UCCNCplugin.interpol(0, 0, 2), UCCNCplugin.interpol(0, 1, 2), UCCNCplugin.interpol(2, 2, 2)})
    End Sub

    <Fact>
    Public Sub PointCountsChangeTheGrid()
        Start(Settings)
        Drop(Job)
        UCCNCplugin.myform.Vpsx.Value = 4
        UCCNCplugin.myform.valuechanged()
        Assert.Equal("TotalPoints = 12", UCCNCplugin.myform.Ltp.Text)
        Assert.Equal(103.0F, UCCNCplugin.interpol(3, 0, 2))
        Assert.Equal(104.0F, UCCNCplugin.interpol(0, 1, 2))
        Assert.Equal(30.1F, UCCNCplugin.interpol(3, 0, 0))
    End Sub

    <Fact>
    Public Sub SendingProbesTheGridAndLevelsTheJob()
        Start(Settings)
        Drop(Job)
        Dim aca As String = Send()
        Assert.Equal(Me.Aca, Host.LoadedFile)
        Assert.Contains("(zero the tool now)", aca)
        Assert.Contains("G31 Z-5 F100", aca)
        ' Probe points run in serpentine order, each stored in its own parameter.
        Dim probes = Text.RegularExpressions.Regex.Matches(aca, "#(\d+)=#5063").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"100", "101", "102", "105", "104", "103", "106", "107", "108"}, probes)
        ' The 25 long feed move is split at the segment length 10, each piece after its own #50.
        Assert.Matches("#50=[^\n]*\r\nG01 X10 Y0 Z#50\r\n#52=[^\n]*\r\n#51=[^\n]*\r\n#50=[^\n]*\r\nG01 X20 Y0 Z#50\r\n#52=[^\n]*\r\n#51=[^\n]*\r\n#50=[^\n]*\r\nG01 X25 Y0 Z#50", aca)
        Assert.Contains("#52=[#103+0.9804*#100-0.9804*#103]", aca)
        Assert.Contains("G81 X5 Y5 Z#50 F100", aca)
        Assert.Contains("T2 M06" & vbCrLf & vbCrLf & "(If necessary zero the tool now)" & vbCrLf & "M0", aca)
        Assert.Equal(aca, Host.LoadedText)
    End Sub

    <Fact>
    Public Sub CreateSendsOnlyTheProbingWithAutoZero()
        Dim autoZero() As String = Settings.Clone()
        autoZero(11) = "False"
        autoZero(12) = "True"
        autoZero(13) = "5"
        autoZero(14) = "6"
        Start(autoZero)
        UCCNCplugin.myform.Create.Checked = True
        Drop(Job)
        Dim aca As String = Send()
        Dim newLine As String = Environment.NewLine
        Assert.Contains("M40" & newLine, aca)
        Assert.Contains("M41" & newLine, aca)
        Assert.Contains("G00 X5 Y6" & newLine & "G31 Z-5 F100" & newLine & "G92 Z0", aca)
        Assert.DoesNotContain("(zero the tool now)", aca)
        Assert.DoesNotContain("#50=", aca)
    End Sub

    <Fact>
    Public Sub UseTakesTheGridAndHeightsFromADigitizeFile()
        Start(Settings)
        UCCNCplugin.myform.use.Checked = True
        UCCNCplugin.startover()
        Dim message As List(Of String) = OnMessage()
        UCCNCplugin.filenaam = Job
        UCCNCplugin.filedrop = True
        UCCNCplugin.openingfile()
        Assert.Equal({"please select a digitize file"}, message)

        message = OnMessage()
        ChooseFile("Open Digitize File", Write("bad.txt", "hello"))
        UCCNCplugin.opendigitize()
        Assert.Equal({"wrong file"}, message)
        Assert.Equal("none", UCCNCplugin.myform.TextBox1.Text)

        ' A 4 x 3 grid, probed in serpentine order: Z is minus a tenth of the point's number.
        Dim digitize As String = Write("digitize.txt", "0,0,-0.0", "10,0,-0.1", "20,0,-0.2", "30,0,-0.3", "30,5,-0.7", "20,5,-0.6",
                                       "10,5,-0.5", "0,5,-0.4", "0,10,-0.8", "10,10,-0.9", "20,10,-1.0", "30,10,-1.1")
        ChooseFile("Open Digitize File", digitize)
        UCCNCplugin.opendigitize()
        Assert.Equal(digitize, UCCNCplugin.myform.TextBox1.Text)
        Assert.Equal(4, UCCNCplugin.myform.Vpsx.Value)
        Assert.Equal(3, UCCNCplugin.myform.Vpsy.Value)
        Drop(Job)
        Assert.Equal("TotalPoints = 12", UCCNCplugin.myform.Ltp.Text)
        Dim aca As String = Send()
        Assert.DoesNotContain("G31", aca)
        Assert.DoesNotContain("#52=", aca)
        ' X 25 on Y 0 lies halfway between the points 102 (Z -0.2) and 103 (Z -0.3).
        Assert.Contains("#50=[-0.2+0.5*-0.3-0.5*-0.2]-0+-1" & vbCrLf & "G01 X25 Y0 Z#50", aca)
        ' The hole at X 5 Y 5 is drilled to the job's Z -2 below the surface there.
        Assert.Contains("#50=[-0.4+0.5*-0.5-0.5*-0.4]-0+-2" & vbCrLf & "G00 Z15", aca)
    End Sub

    <Fact>
    Public Sub HelpOpensAndEnablesItsButtonWhenClosed()
        Start(Settings)
        UCCNCplugin.myform.helpbtn.PerformClick()
        Assert.False(UCCNCplugin.myform.helpbtn.Enabled)
        Dim help As Form = Application.OpenForms.OfType(Of HelpForm).Single()
        Assert.Contains("Digitize File", help.Controls(0).Text)
        help.Close()
        Assert.True(UCCNCplugin.myform.helpbtn.Enabled)
    End Sub
End Class
