' Main plugin window whose handlers pass user actions to shared routines and state on UCCNCplugin,
' such as the open file name and the opened and dropped flags. On load it reads the settings and
' resets, and when vpd is zero it shows SettingsForm modally before writing the settings back.
' Dropping a file on the picture area or pressing Button2 starts opening a file. Edits to the two
' numeric inputs redraw the dots only once a file has been opened. Jogging is disabled while this
' window is active and enabled again when it deactivates or closes.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Public Class PluginForm

    Public Shared inifile As String
    Private Sub BtnToUCCNC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnToUCCNC.Click
        ' The transfer is done entirely by the shared UCCNCplugin.trans; the form only starts it.
        UCCNCplugin.trans()

    End Sub

    Private Sub Vpsx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vpsx.Click
        ' Selects as many characters as the Value has when turned into text, so the next keystroke
        ' replaces the shown number.
        Vpsx.Select(0, Vpsx.Value.ToString.Length)
        valuechanged()

    End Sub
    Private Sub Vpsy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vpsy.Click
        Vpsy.Select(0, Vpsy.Value.ToString.Length)

        valuechanged()

    End Sub
    Private Sub Vpsx_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vpsx.LostFocus
        valuechanged()

    End Sub
    Private Sub Vpsy_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vpsy.LostFocus
        valuechanged()

    End Sub

    ''' <summary>
    ''' drawdots runs only when fileopend is set, so edits made before any file is open change
    ''' nothing on screen.
    ''' </summary>
    Sub valuechanged()
        If UCCNCplugin.fileopend Then
            UCCNCplugin.drawdots()
        End If

    End Sub

    Private Sub PluginForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PictureBox2 becomes a child of PictureBox1, so it is drawn inside and over it, and
        ' PictureBox1 gets a transparent back color.
        PictureBox2.Parent = PictureBox1
        PictureBox1.BackColor = Color.Transparent
        ' Only PictureBox1 has DragEnter and DragDrop handlers here, so drops are acted on only
        ' over that picture box.
        Me.AllowDrop = True
        PictureBox1.AllowDrop = True
        ' readini runs before startover, and vpd is tested after both, so the check sees the
        ' loaded value.
        UCCNCplugin.readini()
        UCCNCplugin.startover()

        ' writeini runs only after the modal dialog closes, so whatever SettingsForm set is saved
        ' at once.
        If UCCNCplugin.vpd = 0 Then
            Dim myform2 As New SettingsForm
            myform2.ShowDialog()
            UCCNCplugin.writeini()


        End If

    End Sub


    Private Sub PictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        ' The loop overwrites filenaam on each pass, so with three files dropped only the last one
        ' is opened.
        Dim DraggedFile() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim s As String
        For Each s In DraggedFile
            UCCNCplugin.filenaam = s

        Next

        ' filedrop is set to True before openingfile is called, whereas Button2 calls openingfile
        ' without setting it.
        UCCNCplugin.filedrop = True
        UCCNCplugin.openingfile()

    End Sub

    Private Sub Vpsx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Vpsx.KeyDown
        ' Enter is suppressed so the key is not passed on, and the grid is redrawn at once.
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True
            UCCNCplugin.drawdots()

        End If
    End Sub
    Private Sub Vpsy_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Vpsy.KeyDown
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True
            UCCNCplugin.drawdots()

        End If
    End Sub
    ''' <summary>
    ''' Enter is suppressed here as well, but nothing is redrawn for this field.
    ''' </summary>
    Private Sub Vtzh_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Vtzh.KeyDown
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True

        End If
    End Sub
    Private Sub Vpc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True

        End If
    End Sub
    Private Sub Vpd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True

        End If
    End Sub
    Private Sub Vsl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True

        End If
    End Sub
    Private Sub Vzfeed_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then

            e.SuppressKeyPress = True

        End If
    End Sub
    Private Sub Vpsx_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vpsx.Enter
        Vpsx.Select(0, Vpsx.Value.ToString.Length)
    End Sub
    Private Sub Vpsy_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vpsy.Enter
        Vpsy.Select(0, Vpsy.Value.ToString.Length)
    End Sub

    Private Sub Vtzh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vtzh.Click
        ' Unlike the numeric inputs, this field selects by its Text length.
        Vtzh.Select(0, Vtzh.Text.Length)
    End Sub
    Private Sub Vtzh_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vtzh.Enter
        Vtzh.Select(0, Vtzh.Text.Length)
    End Sub

    ''' <summary>
    ''' Auto enables the Vxp and Vyp fields and Manual disables them, so they can be edited only in
    ''' auto mode.
    ''' </summary>
    Private Sub RadioAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAuto.Click
        Vxp.Enabled = True
        Vyp.Enabled = True

    End Sub

    Private Sub RadioManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioManual.Click
        Vxp.Enabled = False
        Vyp.Enabled = False

    End Sub

    Private Sub Vxp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vxp.Click
        Vxp.Select(0, Vxp.Text.Length)

    End Sub
    Private Sub Vxp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vxp.Enter
        Vxp.Select(0, Vxp.Text.Length)

    End Sub

    Private Sub Vyp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vyp.Click
        Vyp.Select(0, Vyp.Text.Length)

    End Sub
    Private Sub Vyp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vyp.Enter
        Vyp.Select(0, Vyp.Text.Length)

    End Sub

    ''' <summary>
    ''' Closing turns jogging back on and saves the settings before it closes the other forms.
    ''' </summary>
    Private Sub PluginForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        UCCNCplugin.UC.Disablejog(False)
        UCCNCplugin.writeini()
        Dim i As Integer
        ' The loop counts down because each Close removes a form from OpenForms and shifts later
        ' indexes; index 0 is never visited.
        For i = Application.OpenForms.Count - 1 To 1 Step -1
            If Application.OpenForms.Item(i) IsNot Me Then Application.OpenForms.Item(i).Close()
        Next
    End Sub

    Private Sub PictureBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Activated and Deactivate form a pair, so jogging stays blocked only while this window has
    ''' focus.
    ''' </summary>
    Private Sub PluginForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        UCCNCplugin.UC.Disablejog(True)
        Me.BringToFront()
    End Sub

    Private Sub PluginForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

        UCCNCplugin.UC.Disablejog(False)

    End Sub

    ''' <summary>
    ''' use, Create and None all call startover, so picking any of the three resets the state.
    ''' </summary>
    Private Sub use_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles use.MouseClick
        UCCNCplugin.startover()

    End Sub

    Private Sub create_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Create.MouseClick
        UCCNCplugin.startover()

    End Sub

    Private Sub none_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles None.MouseClick
        UCCNCplugin.startover()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        UCCNCplugin.opendigitize()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        UCCNCplugin.openingfile()

    End Sub

    Private Sub helpbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpbtn.Click
        ' The help button is disabled through the shared myform reference, and Show is modeless,
        ' so this handler returns while HelpForm stays open.
        UCCNCplugin.myform.helpbtn.Enabled = False
        Dim myform2 As New HelpForm
        myform2.Show()

    End Sub

    Private Sub BtnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSettings.Click
        Dim myform2 As New SettingsForm
        myform2.ShowDialog()
        ' Settings are written only after the modal dialog returns.
        UCCNCplugin.writeini()

    End Sub


    ''' <summary>
    ''' Only digits, "." and Backspace get through; any other key, such as "-", is marked handled
    ''' and never reaches the text.
    ''' </summary>
    Private Sub Vtzh_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Vtzh.KeyPress
        If e.KeyChar < "0" OrElse e.KeyChar > "9" Then
            If e.KeyChar <> "." AndAlso e.KeyChar <> ControlChars.Back Then

                e.Handled = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Holds any object in _CurrentThread with no checks on get or set.
    ''' </summary>
    Public Property CurrentThread() As Object
        Get
            Return _CurrentThread
        End Get
        Set(ByVal value As Object)
            _CurrentThread = value
        End Set
    End Property
    Private _CurrentThread As Object

End Class
