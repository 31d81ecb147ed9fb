Imports UCCNC_OSK

''' <summary>
''' The on-screen keyboard's jobs, through UCCNCplugin joined to the host stand-in's Entry as the
''' host joins it. A click on a field opens the keyboard with ShowDialog; the test's hands act on
''' it from a timer, as a user's presses would.
''' </summary>
Public Class OskTests
    Implements IDisposable

    Private ReadOnly Host As New Plugininterface.Entry
    Private ReadOnly Plugin As New UCCNCplugin
    ''' <summary>
    ''' The Plugins folder is created here, and the settings file in it is deleted after each test,
    ''' so no test reads window positions or case saved by an earlier test.
    ''' </summary>
    Private ReadOnly Ini As String = Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Plugins")).FullName & "/UCCNC_OSK.ini"

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test gets its own plugin joined to
        ' its own Entry, with that Entry's field, value and variable tables.
        Plugin.Init_event(Host)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ends the plugin's session before the settings file is deleted.
        Plugin.Shutdown_event()
        File.Delete(Ini)
    End Sub

    ''' <summary>
    ''' Clicks main screen field number and runs hands on the keyboard that opens; they must close it.
    ''' </summary>
    Private Sub Click(ByVal number As Integer, ByVal hands As Action(Of Form))
        ' The timer must be armed before the click, because the click opens the keyboard with
        ' ShowDialog and does not return until the hands close it. If the hands never close it,
        ' the test hangs instead of failing.
        OnWindow("On-Screen Keyboard", hands)
        Plugin.Textfieldclick_event(number, True)
    End Sub

    Private Shared Function Find(ByVal keyboard As Form, ByVal name As String) As Control
        ' Single throws if no control, or more than one, has the name, so a renamed control fails
        ' loudly.
        Return AllControls(keyboard).Single(Function(c) c.Name = name)
    End Function

    Private Shared Sub Type(ByVal keyboard As Form, ByVal text As String)
        ' Setting Text raises TextChanged, and the keyboard evaluates on that, so Status and
        ' BackColor can be read right after this call.
        Find(keyboard, "tbInput").Text = text
    End Sub

    Private Shared Function Status(ByVal keyboard As Form) As String
        Return Find(keyboard, "tbStatus").Text
    End Function

    <Fact>
    Public Sub LoadGivesTheName()
        Assert.Equal("On-Screen Keyboard", Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties).pluginname)
    End Sub

    <Fact>
    Public Sub AClickOpensTheKeyboardWithTheFieldsValueButNotOnTheProgramList()
        Dim shown As String = Nothing
        Click(232, Sub(k)
                       shown = Find(k, "tbInput").Text
                       k.Close()
                   End Sub)
        ' The keyboard opens with the field's current value, which is "100" for field 232 here.
        Assert.Equal("100", shown)
        ' No timer is armed for these two clicks, so if either field opened the keyboard,
        ' ShowDialog would block and the test would hang.
        Plugin.Textfieldclick_event(1000, True)
        Plugin.Textfieldclick_event(216, True)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.Visible AndAlso f.Text.StartsWith("On-Screen Keyboard"))
    End Sub

    <Fact>
    Public Sub TypingEvaluatesLiveAndEnterWritesTheField()
        Click(232, Sub(k)
                       ' FRO is 100 here, so 100/2+5 gives 55, which is shown in the status with a
                       ' green input.
                       Type(k, "FRO/2+5")
                       Assert.Equal("Result: 55" & vbCrLf, Status(k))
                       Assert.Equal(Drawing.Color.LightGreen, Find(k, "tbInput").BackColor)
                       Type(k, "2+")
                       ' The error position is 3, one past the end of the two characters, where an
                       ' operand was expected.
                       Assert.Equal("Parse: 2+" & vbCrLf & "  Pos: 3" & vbCrLf & "number, name, '#' or '[' expected", Status(k))
                       Assert.Equal(Drawing.Color.Red, Find(k, "tbInput").BackColor)
                       Type(k, "#1=5")
                       Assert.EndsWith("Only expression allowed" & vbCrLf, Status(k))
                       Type(k, "FRO/2+5")
                       ' Enter writes the result to the field and closes the keyboard, which lets
                       ' Click return.
                       CType(Find(k, "btnNEnt"), Button).PerformClick()
                   End Sub)
        Assert.Equal("55", Host.Getfield(True, 232))
    End Sub

    <Fact>
    Public Sub EscLeavesTheFieldAsItWas()
        Click(233, Sub(k)
                       Type(k, "7")
                       CType(Find(k, "btnESC"), Button).PerformClick()
                   End Sub)
        ' Esc closes without writing, so field 233 keeps its "100%" even though 7 was typed.
        Assert.Equal("100%", Host.Getfield(True, 233))
    End Sub

    <Fact>
    Public Sub EqualsAndClearResetReplaceTheExpression()
        Host.Fields(Plugininterface.Entry.FieldKey(True, 2000)) = "12.5"
        Click(2000, Sub(k)
                        Dim input As Control = Find(k, "tbInput")
                        Type(k, "[1+2]*3")
                        ' Press raises MouseDown, and the asserts show these buttons act on it.
                        Press(Find(k, "btnEqu"))
                        Assert.Equal("9", input.Text)
                        ' The first press of clear/reset clears the input to "0". The second
                        ' restores the value the field had when the keyboard opened.
                        Press(Find(k, "btnCLRRST"))
                        Assert.Equal("0", input.Text)
                        Press(Find(k, "btnCLRRST"))
                        Assert.Equal("12.5", input.Text)
                        k.Close()
                    End Sub)
    End Sub

    <Fact>
    Public Sub MemoryStoresRecallsAndClearsTheExpression()
        Click(232, Sub(k)
                       Dim mc As Control = Find(k, "btnMC"), mr As Control = Find(k, "btnMR"), ms As Control = Find(k, "btnMS")
                       ' Recall and clear stay disabled while memory is empty.
                       Assert.False(mc.Enabled Or mr.Enabled)
                       Type(k, "2*X")
                       Assert.True(ms.Enabled)
                       Press(ms)
                       Assert.True(mc.Enabled And mr.Enabled)
                       Type(k, "1+")
                       ' Store is enabled only while the input parses, so the unfinished "1+"
                       ' disables it.
                       Assert.False(ms.Enabled)
                       ' Recall inserts at the caret, so with the caret after "1+" the stored
                       ' "2*X" gives "1+2*X".
                       CType(Find(k, "tbInput"), TextBox).Select(2, 0)
                       Press(mr)
                       Assert.Equal("1+2*X", Find(k, "tbInput").Text)
                       Press(mc)
                       Assert.False(mc.Enabled Or mr.Enabled)
                       k.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheFunctionsWindowInsertsItsTokenAtTheCaretInTheChosenCase()
        Dim inserted As New List(Of String)
        Click(232, Sub(k)
                       Dim input As TextBox = Find(k, "tbInput")
                       For Each upper As Boolean In {False, True}
                           Type(k, "2*")
                           input.Select(2, 0)
                           OnWindow("Functions", Sub(fn)
                                                     Dim functions As Functions = fn
                                                     ' The case button keeps its state between the two
                                                     ' passes, so it is pressed only when its state
                                                     ' differs from the wanted one.
                                                     If functions.cbtnUCase.Checked <> upper Then Press(functions.cbtnUCase)
                                                     ' The function button inserts its token at the caret
                                                     ' and closes the Functions window, which returns
                                                     ' control to btnFn's handler.
                                                     Press(functions.BtnFsin)
                                                 End Sub)
                           Press(Find(k, "btnFn"))
                           inserted.Add(input.Text)
                       Next
                       k.Close()
                   End Sub)
        Assert.Equal({"2*sin[", "2*SIN["}, inserted)
    End Sub

    <Fact>
    Public Sub FunctionsReadLiveValuesFromTheHost()
        Host.Values("Xpos") = 1.5
        Host.Values("Xmachpos") = 2.5
        Host.Values("Xscale") = 2
        Host.Values("Rotate x") = 3
        Host.Values("Rotate angle") = 30
        Host.Vars(5061) = 7
        Host.Vars(10) = 4
        Host.Fields(Plugininterface.Entry.FieldKey(True, 232)) = "80%"
        Host.Fields(Plugininterface.Entry.FieldKey(False, 913)) = "60"
        Dim results As New List(Of String)
        Click(2000, Sub(k)
                        ' PX reads variable 5061, as #5061 does. FRO and JRO read the two fields
                        ' with any "%" dropped, so "80%" gives 80.
                        For Each expression As String In {"X", "MX", "SX", "PX", "#5061", "FRO", "JRO", "RX", "RA", "#10"}
                            Type(k, expression)
                            results.Add(Status(k))
                        Next
                        k.Close()
                    End Sub)
        Assert.Equal({"1.5", "2.5", "2", "7", "7", "80", "60", "3", "30", "4"}.Select(Function(r) "Result: " & r & vbCrLf), results)
    End Sub

    <Fact>
    Public Sub WindowPositionsAndCaseAreSavedOnCloseAndReadOnTheNextOpen()
        Click(232, Sub(k)
                       OnWindow("Functions", Sub(fn)
                                                 fn.Location = New Drawing.Point(30, 40)
                                                 CType(fn, Functions).cbtnUCase.Checked = False
                                                 fn.Close()
                                             End Sub)
                       ' Pressing btnFn opens Functions modally, and the timer armed on the line
                       ' above moves it, unchecks the case button and closes it first.
                       Press(Find(k, "btnFn"))
                       k.Location = New Drawing.Point(10, 20)
                       k.Close()
                   End Sub)
        Dim saved() As String = File.ReadAllLines(Ini)
        ' The keyboard's position and the Functions window's position and case are written to the
        ' settings file when the windows close.
        Assert.Contains("MainWindowPos=10,20", saved)
        Assert.Contains("FuncWindowPos=30,40", saved)
        Assert.Contains("FuncUpperCase=False", saved)

        ' The next session of the host. Mono centres a CenterScreen window after its Load, so the
        ' positions are taken where Load leaves them.
        Plugin.Shutdown_event()
        Plugin.Init_event(Host)
        Dim positions As New List(Of Drawing.Point)
        ' The keyboard form is read from the plugin's private field, so a Load handler can be
        ' attached before the click shows it.
        Dim keyboard As Form = GetType(UCCNCplugin).GetField("MyForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Plugin)
        AddHandler keyboard.Load, Sub() positions.Add(keyboard.Location)
        Click(232, Sub(k) k.Close())
        ' A new Functions window shown on its own must read the saved position and case on its
        ' Load.
        Dim functions As New Functions
        AddHandler functions.Load, Sub() positions.Add(functions.Location)
        OnWindow("Functions", Sub(fn) fn.Close())
        functions.ShowDialog()
        ' The keyboard's Load runs first and the Functions window's Load second, which gives this
        ' order.
        Assert.Equal({New Drawing.Point(10, 20), New Drawing.Point(30, 40)}, positions)
        Assert.False(functions.cbtnUCase.Checked)
    End Sub
End Class
