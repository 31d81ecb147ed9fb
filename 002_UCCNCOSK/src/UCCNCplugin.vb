''' <summary>
''' Answers the host's plugin callbacks, and when a text field is clicked it opens a modal form
''' preloaded with that field's text. Init_event must run first, because it stores the host entry
''' and builds the form that the later callbacks use. Textfieldclick_event records the clicked field
''' and screen in shared fields, rebuilds the form if needed, fills its input box and shows it with
''' ShowDialog. Loop_event only raises and clears LoopWorking unless LoopStop is set, and
''' Shutdown_event closes the form while swallowing any exception.
''' </summary>
Public Class UCCNCplugin
    Friend UC As Plugininterface.Entry
    Friend LoopStop As Boolean
    Friend LoopWorking As Boolean
    Private FirstRun As Boolean = True
    Private MyForm As PluginForm
    Friend CurrentField As Integer = 0
    Friend CurrentAS3 As Boolean = False
    Friend CurrentText As String = ""

    Public Sub Init_event(ByVal UC As Plugininterface.Entry)
        Me.UC = UC
        MyForm = New PluginForm(Me)
    End Sub

    Public Function Getproperties_event(ByVal Properties As Plugininterface.Entry.Pluginproperties) As Plugininterface.Entry.Pluginproperties
        Properties.author = "John Example"
        Properties.pluginname = "On-Screen Keyboard"
        Properties.pluginversion = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString()
        Return Properties
    End Function

    Public Sub Configure_event()
    End Sub

    Public Sub Startup_event()
    End Sub

    Public Sub Showup_event()
    End Sub

    Public Sub Shutdown_event()
        Try
            MyForm.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Loop_event()
        If LoopStop Then Exit Sub
        LoopWorking = True

        If MyForm Is Nothing Or MyForm.IsDisposed Then
            Exit Sub
        End If

        If FirstRun = True Then
            FirstRun = False
        End If
        Try

        Catch ex As Exception

        End Try
        LoopWorking = False
    End Sub

    'Infromplugin_Event() funkció
    Public Function Informplugin_event(ByVal Message As Object) As Object
        If Not (MyForm Is Nothing Or MyForm.IsDisposed) Then
        End If
        ' The same fixed string is returned whatever Message holds.
        Informplugin_event = "Return string by Plugintest"
    End Function

    'Informplugins_Event() funkció
    Public Sub Informplugins_event(ByVal Message As Object)
        If Not (MyForm Is Nothing Or MyForm.IsDisposed) Then
        End If
    End Sub

    Public Sub Buttonpress_event(ByVal ButtonNumber As Integer, ByVal OnScreen As Boolean)
    End Sub

    Public Sub Textfieldclick_event(ByVal labelnumber As Integer, ByVal Ismainscreen As Boolean)
        ' Main-screen labels 1000 and 216 return before CurrentField is overwritten, so no form
        ' opens for them.
        If Ismainscreen And ((labelnumber = 1000) Or (labelnumber = 216)) Then Exit Sub 'Program list
        CurrentField = labelnumber
        CurrentAS3 = Ismainscreen

        ' Covers both cases: the form was never built, or it was disposed after an earlier close.
        If MyForm Is Nothing Then MyForm = New PluginForm(Me)
        If MyForm.IsDisposed Then MyForm = New PluginForm(Me)

        If (CurrentAS3 And (CurrentField = 232 Or CurrentField = 233)) Then
            ' For these two main-screen fields, percent signs are removed, so "85%" becomes "85".
            CurrentText = UC.Getfield(CurrentAS3, CurrentField).Replace("%", "")
        Else
            CurrentText = UC.Getfield(CurrentAS3, CurrentField)
        End If
        MyForm.tbInput.Text = CurrentText
        MyForm.tbInput.Focus()
        MyForm.ShowDialog()
    End Sub

    Public Sub Textfieldtexttyped_event(ByVal labelnumber As Integer, ByVal Ismainscreen As Boolean, ByVal text As String)
        If (Ismainscreen = True) Then
            If (labelnumber = 21000) Then
            End If
        End If
    End Sub

    Public Sub Cyclethreadstart_event()
    End Sub

End Class
