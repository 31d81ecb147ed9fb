' Stand-in for the CNC controller's main window, which can't be had here. At start it shows
' itself, then loads every DLL in its Plugins folder, creates the class named UCCNCplugin in it
' and calls that plug-in's events the way the controller does: Getproperties_event, Init_event
' and Startup_event at start, Loop_event ten times a second, Showup_event and Configure_event
' from the Plugins menu, Textfieldclick_event when a text field is clicked, and Shutdown_event
' on closing. A plug-in's missing events are not called.
Public Class MainForm
    Inherits Form

    Public UC As New Entry
    Public Plugins As New List(Of Object)
    Private FieldBoxes As New Dictionary(Of String, TextBox)
    Private PluginMenu As New ToolStripMenuItem("Plugins")
    Private PluginList As New ListBox With {.Dock = DockStyle.Top, .Height = 60}
    Private ValueGrid As New DataGridView With {.Dock = DockStyle.Left, .Width = 250, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Private StateLabel As New Label With {.Dock = DockStyle.Top, .Height = 40}
    Private FileText As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
    Private WithEvents LoopTimer As New Timer With {.Interval = 100}

    Public Sub New()
        Text = "Controller stand-in"
        ClientSize = New Size(800, 560)
        UC.Window = Me
        Dim fieldPanel As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        For Each field As KeyValuePair(Of Integer, String) In {New KeyValuePair(Of Integer, String)(232, "Feed override"), New KeyValuePair(Of Integer, String)(233, "Spindle override"), New KeyValuePair(Of Integer, String)(2000, "Number")}
            Dim number As Integer = field.Key
            Dim key As String = Entry.FieldKey(True, number)
            Dim box As New TextBox With {.Name = "Field" & number, .Width = 80, .Text = UC.Getfield(True, number)}
            AddHandler box.TextChanged, Sub() UC.Fields(key) = box.Text
            AddHandler box.Click, Sub() FieldClick(number)
            FieldBoxes(key) = box
            fieldPanel.Controls.Add(New Label With {.Text = field.Value & " (" & number & ")", .AutoSize = True, .Margin = New Padding(3, 6, 0, 0)})
            fieldPanel.Controls.Add(box)
        Next
        ValueGrid.Columns.Add("Name", "Name")
        ValueGrid.Columns.Add("Value", "Value")
        ValueGrid.Columns(0).ReadOnly = True
        For Each value As KeyValuePair(Of String, Double) In UC.Values
            ValueGrid.Rows.Add(value.Key, value.Value)
        Next
        AddHandler ValueGrid.CellEndEdit, Sub(sender, e) UC.Values(CStr(ValueGrid.Rows(e.RowIndex).Cells(0).Value)) = Val(ValueGrid.Rows(e.RowIndex).Cells(1).Value)
        Dim menu As New MenuStrip
        menu.Items.Add(PluginMenu)
        Controls.Add(FileText)
        Controls.Add(ValueGrid)
        Controls.Add(StateLabel)
        Controls.Add(fieldPanel)
        Controls.Add(PluginList)
        Controls.Add(menu)
        MainMenuStrip = menu
        ShowState()
    End Sub

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "Plugins")
        If Not IO.Directory.Exists(folder) Then Return
        Dim files() As String = IO.Directory.GetFiles(folder, "*.dll")
        Array.Sort(files)
        For Each file As String In files
            Dim types() As Type
            Try
                types = Reflection.Assembly.LoadFrom(file).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each t As Type In types
                If t.Name = "UCCNCplugin" Then AddPlugin(Activator.CreateInstance(t))
            Next
        Next
        LoopTimer.Start()
    End Sub

    Private Sub AddPlugin(plugin As Object)
        Dim properties As Entry.Pluginproperties = CallEvent(plugin, "Getproperties_event", New Entry.Pluginproperties)
        Plugins.Add(plugin)
        PluginList.Items.Add(properties.pluginname & " - " & properties.author & " - " & properties.pluginversion)
        PluginMenu.DropDownItems.Add(properties.pluginname, Nothing, Sub() CallEvent(plugin, "Showup_event"))
        PluginMenu.DropDownItems.Add("Configure " & properties.pluginname, Nothing, Sub() CallEvent(plugin, "Configure_event"))
        CallEvent(plugin, "Init_event", UC)
        CallEvent(plugin, "Startup_event")
    End Sub

    Private Shared Function CallEvent(plugin As Object, name As String, ParamArray args() As Object) As Object
        Dim method As Reflection.MethodInfo = plugin.GetType().GetMethod(name)
        If method Is Nothing Then Return Nothing
        Return method.Invoke(plugin, args)
    End Function

    Private Sub FieldClick(number As Integer)
        For Each plugin As Object In Plugins
            CallEvent(plugin, "Textfieldclick_event", number, True)
        Next
    End Sub

    Private Sub LoopTimer_Tick(sender As Object, e As EventArgs) Handles LoopTimer.Tick
        For Each plugin As Object In Plugins
            CallEvent(plugin, "Loop_event")
        Next
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        LoopTimer.Stop()
        For Each plugin As Object In Plugins
            CallEvent(plugin, "Shutdown_event")
        Next
    End Sub

    ''' <summary>
    ''' Shows a field's value after a plug-in set it.
    ''' </summary>
    Public Sub ShowField(key As String)
        If FieldBoxes.ContainsKey(key) Then FieldBoxes(key).Text = UC.Fields(key)
    End Sub

    Public Sub FocusOut()
        PluginList.Focus()
    End Sub

    ''' <summary>
    ''' Shows the jog state and the loaded file; plug-ins may call it from their own threads.
    ''' </summary>
    Public Sub ShowState()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf ShowState))
            Return
        End If
        StateLabel.Text = "Jog: " & If(UC.JogDisabled, "disabled", "enabled") & vbCrLf & "Loaded file: " & UC.LoadedFile
        FileText.Text = UC.LoadedText
    End Sub

End Class

Module Program
    Sub Main()
        ' A plug-in's own DLLs sit beside it in the Plugins folder.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e)
                                                                Dim file As String = IO.Path.Combine(Application.StartupPath, "Plugins", New Reflection.AssemblyName(e.Name).Name & ".dll")
                                                                Return If(IO.File.Exists(file), Reflection.Assembly.LoadFrom(file), Nothing)
                                                            End Function
        Application.EnableVisualStyles()
        Application.Run(New MainForm)
    End Sub
End Module
