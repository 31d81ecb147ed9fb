''' <summary>
''' Drives the windows that a test opens, as a user would. A modal window blocks its caller, so a
''' timer on the caller's thread, which keeps ticking inside the modal loop, finds it by title
''' and acts on it.
''' </summary>
Module Ui
    Public Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Runs act on the first visible window whose title starts with title, once.
    ''' </summary>
    Public Sub OnWindow(ByVal title As String, ByVal act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.Visible AndAlso f.Text.StartsWith(title) Then
                                           timer.Stop()
                                           act(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Closes the next message box and hands back its text through the returned list.
    ''' </summary>
    Public Function OnMessage() As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           timer.Stop()
                                           texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return texts
    End Function

    ''' <summary>
    ''' Answers the next file dialog with a title starting with title by typing path and pressing
    ''' Open.
    ''' </summary>
    Public Sub ChooseFile(ByVal title As String, ByVal path As String)
        OnWindow(title, Sub(f)
                            AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                            AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                        End Sub)
    End Sub

    ''' <summary>
    ''' A press of the mouse on a control, which raises its MouseDown event.
    ''' </summary>
    Public Sub Press(ByVal control As Control)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub
End Module
