''' <summary>
''' Presents a pop-up palette of expression tokens: pressing a button stores one token in the shared
''' PluginForm.FnString and closes the window, so the caller reads FnString after the window has
''' closed. Load restores the window position and the upper-case toggle from the "OSK" section of
''' PluginForm.MyIni. Closing writes both back and, when the toggle is off, lowercases whatever
''' FnString holds at that moment. Because every token handler sets FnString before calling Close,
''' the lowercase step always sees the token just chosen. The form can also be dragged by its own
''' surface through the three MoveForm handlers, which share the MoveForm flag and the press
''' position.
''' </summary>
Public Class Functions

#Region "Event Subs"
    ''' <summary>
    ''' The default passed to GetKeyValue is the form's current location formatted as "X,Y", so with
    ''' no stored key the form stays where it is. A stored point is applied only when it lies inside
    ''' the primary screen's working area. For example, "1900,40" on a 1920x1040 working area is
    ''' applied, while "-300,40" is ignored and the form keeps its designer location.
    ''' </summary>
    Private Sub Functions_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        'Try to set location according to INI setting  
        Dim locArray() As String = PluginForm.MyIni.GetKeyValue("OSK", "FuncWindowPos", Me.Location.X.ToString & "," & Me.Location.Y.ToString).Split(","c)
        'Parse INI - both must be legal digits
        Dim testPoint As New Point(Convert.ToInt32(locArray(0)), Convert.ToInt32(locArray(1)))
        'Check if point is inside primary screen working area
        If Screen.PrimaryScreen.WorkingArea.Contains(testPoint) Then
            Me.Location = testPoint
        End If
        ' A missing key defaults to "true", so tokens stay upper case until the user turns the
        ' toggle off. The stored text must be something Convert.ToBoolean accepts, such as the
        ' "True" or "False" that FormClosing writes.
        cbtnUCase.Checked = Convert.ToBoolean(PluginForm.MyIni.GetKeyValue("OSK", "FuncUpperCase", "true"))
    End Sub
    ''' <summary>
    ''' This runs however the window closes, whether from a token handler, ESC or the window frame,
    ''' so it is the single place where case conversion and saving happen.
    ''' </summary>
    Private Sub Functions_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' All tokens are defined in upper case, so only the lowercase direction is needed; for
        ' example, "LOG10[" becomes "log10[". On ESC, FnString keeps the value it held before the
        ' window opened and is lowercased in the same way.
        If Not cbtnUCase.Checked Then
            PluginForm.FnString = PluginForm.FnString.ToLower()
        End If
        PluginForm.MyIni.SetKeyValue("OSK", "FuncUpperCase", cbtnUCase.Checked.ToString)
        ' The position is saved only under the same primary-working-area test used on load. A
        ' window dragged off the main screen therefore leaves the previously stored position in
        ' place.
        If Screen.PrimaryScreen.WorkingArea.Contains(Me.Location) Then
            PluginForm.MyIni.SetKeyValue("OSK", "FuncWindowPos", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Checked is inverted on each press, so every press flips the upper-case setting once. The
    ''' value takes effect only when the window closes.
    ''' </summary>
    Private Sub cbtnUCase_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cbtnUCase.MouseDown
        cbtnUCase.Checked = Not cbtnUCase.Checked
    End Sub
    Private Sub btnESC_Click(sender As System.Object, e As System.EventArgs) Handles btnESC.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Token handlers act on MouseDown, so a token is chosen and the window closes on press without
    ''' waiting for release. Function names carry an opening "[", so the caller receives the name
    ''' and its bracket together; for example, ABS gives "ABS[".
    ''' </summary>
    Private Sub BtnFabs_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFabs.MouseDown
        PluginForm.FnString = "ABS["
        Me.Close()
    End Sub
    Private Sub BtnFacos_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFacos.MouseDown
        PluginForm.FnString = "ACOS["
        Me.Close()
    End Sub
    Private Sub BtnFasin_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFasin.MouseDown
        PluginForm.FnString = "ASIN["
        Me.Close()
    End Sub
    Private Sub BtnFatan_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFatan.MouseDown
        PluginForm.FnString = "ATAN["
        Me.Close()
    End Sub
    Private Sub BtnFcosh_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFcosh.MouseDown
        PluginForm.FnString = "COSH["
        Me.Close()
    End Sub
    Private Sub BtnFexp_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFexp.MouseDown
        PluginForm.FnString = "EXP["
        Me.Close()
    End Sub
    Private Sub BtnFfloor_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFfloor.MouseDown
        PluginForm.FnString = "FLOOR["
        Me.Close()
    End Sub
    Private Sub BtnFlog_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFlog.MouseDown
        PluginForm.FnString = "LOG["
        Me.Close()
    End Sub
    Private Sub BtnFlog10_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFlog10.MouseDown
        PluginForm.FnString = "LOG10["
        Me.Close()
    End Sub
    Private Sub BtnFmin_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmin.MouseDown
        PluginForm.FnString = "MIN["
        Me.Close()
    End Sub
    Private Sub BtnFmax_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmax.MouseDown
        PluginForm.FnString = "MAX["
        Me.Close()
    End Sub
    Private Sub BtnFpow_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpow.MouseDown
        PluginForm.FnString = "POW["
        Me.Close()
    End Sub
    Private Sub BtnFrnd_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFrnd.MouseDown
        PluginForm.FnString = "RND["
        Me.Close()
    End Sub
    Private Sub BtnFsin_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsin.MouseDown
        PluginForm.FnString = "SIN["
        Me.Close()
    End Sub
    Private Sub BtnFsinh_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsinh.MouseDown
        PluginForm.FnString = "SINH["
        Me.Close()
    End Sub
    Private Sub BtnFsqrt_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsqrt.MouseDown
        PluginForm.FnString = "SQRT["
        Me.Close()
    End Sub
    Private Sub BtnFtan_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFtan.MouseDown
        PluginForm.FnString = "TAN["
        Me.Close()
    End Sub
    Private Sub BtnFtanh_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFtanh.MouseDown
        PluginForm.FnString = "TANH["
        Me.Close()
    End Sub
    ''' <summary>
    ''' Constants and single-letter names are stored without a bracket, unlike the function tokens
    ''' above.
    ''' </summary>
    Private Sub BtnFpi_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpi.MouseDown
        PluginForm.FnString = "PI"
        Me.Close()
    End Sub
    Private Sub BtnFe_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFe.MouseDown
        PluginForm.FnString = "E"
        Me.Close()
    End Sub
    Private Sub BtnFx_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFx.MouseDown
        PluginForm.FnString = "X"
        Me.Close()
    End Sub
    Private Sub BtnFy_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFy.MouseDown
        PluginForm.FnString = "Y"
        Me.Close()
    End Sub
    Private Sub BtnFz_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFz.MouseDown
        PluginForm.FnString = "Z"
        Me.Close()
    End Sub
    Private Sub BtnFa_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFa.MouseDown
        PluginForm.FnString = "A"
        Me.Close()
    End Sub
    Private Sub BtnFb_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFb.MouseDown
        PluginForm.FnString = "B"
        Me.Close()
    End Sub
    Private Sub BtnFc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFc.MouseDown
        PluginForm.FnString = "C"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Two-letter tokens are stored exactly as written and, like every other token, are lowercased
    ''' at close only when the toggle is off, for example "MX" becomes "mx".
    ''' </summary>
    Private Sub BtnFmx_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmx.MouseDown
        PluginForm.FnString = "MX"
        Me.Close()
    End Sub
    Private Sub BtnFmy_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmy.MouseDown
        PluginForm.FnString = "MY"
        Me.Close()
    End Sub
    Private Sub BtnFmz_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmz.MouseDown
        PluginForm.FnString = "MZ"
        Me.Close()
    End Sub
    Private Sub BtnFma_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFma.MouseDown
        PluginForm.FnString = "MA"
        Me.Close()
    End Sub
    Private Sub BtnFmb_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmb.MouseDown
        PluginForm.FnString = "MB"
        Me.Close()
    End Sub
    Private Sub BtnFmc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFmc.MouseDown
        PluginForm.FnString = "MC"
        Me.Close()
    End Sub
    Private Sub BtnFpx_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpx.MouseDown
        PluginForm.FnString = "PX"
        Me.Close()
    End Sub
    Private Sub BtnFpy_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpy.MouseDown
        PluginForm.FnString = "PY"
        Me.Close()
    End Sub
    Private Sub BtnFpz_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpz.MouseDown
        PluginForm.FnString = "PZ"
        Me.Close()
    End Sub
    Private Sub BtnFpa_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpa.MouseDown
        PluginForm.FnString = "PA"
        Me.Close()
    End Sub
    Private Sub BtnFpb_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpb.MouseDown
        PluginForm.FnString = "PB"
        Me.Close()
    End Sub
    Private Sub BtnFpc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFpc.MouseDown
        PluginForm.FnString = "PC"
        Me.Close()
    End Sub
    Private Sub BtnFsx_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsx.MouseDown
        PluginForm.FnString = "SX"
        Me.Close()
    End Sub
    Private Sub BtnFsy_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsy.MouseDown
        PluginForm.FnString = "SY"
        Me.Close()
    End Sub
    Private Sub BtnFsz_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsz.MouseDown
        PluginForm.FnString = "SZ"
        Me.Close()
    End Sub
    Private Sub BtnFsa_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsa.MouseDown
        PluginForm.FnString = "SA"
        Me.Close()
    End Sub
    Private Sub BtnFsb_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnFsb.MouseDown
        PluginForm.FnString = "SB"
        Me.Close()
    End Sub
    Private Sub BtnFsc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFsc.MouseDown
        PluginForm.FnString = "SC"
        Me.Close()
    End Sub
    Private Sub BtnFrx_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFrx.MouseDown
        PluginForm.FnString = "RX"
        Me.Close()
    End Sub
    Private Sub BtnFry_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFry.MouseDown
        PluginForm.FnString = "RY"
        Me.Close()
    End Sub
    Private Sub BtnFra_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFra.MouseDown
        PluginForm.FnString = "RA"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Three-letter tokens follow the same pattern: set FnString, then close, leaving the case
    ''' decision to FormClosing.
    ''' </summary>
    Private Sub BtnFFRO_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFFRO.MouseDown
        PluginForm.FnString = "FRO"
        Me.Close()
    End Sub
    Private Sub BtnFSRO_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFSRO.MouseDown
        PluginForm.FnString = "SRO"
        Me.Close()
    End Sub
    Private Sub BtnFJRO_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnFJRO.MouseDown
        PluginForm.FnString = "JRO"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Punctuation tokens ";" and "#" pass through ToLower unchanged, so the case toggle has no
    ''' effect on them.
    ''' </summary>
    Private Sub BtnFscln_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnFscln.MouseDown
        PluginForm.FnString = ";"
        Me.Close()
    End Sub
    Private Sub BtnFhash_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnFhash.MouseDown
        PluginForm.FnString = "#"
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' MoveForm is true only between a left-button press and its release on the form surface.
    ''' MoveForm_MousePosition holds the press point in the form's client coordinates.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point
    ''' <summary>
    ''' This handles only the form's own MouseDown, so a drag starts from the form background and
    ''' not from its buttons. The cursor changes to the move shape while dragging.
    ''' </summary>
    Public Sub MoveForm_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If
    End Sub
    Public Sub MoveForm_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If MoveForm Then
            ' The cursor's displacement from the press point is added to the form location. For
            ' example, with a press at (10,10) and the cursor moving to (15,12), the form shifts
            ' by (5,2). Because the form then sits under the cursor again, the next event reports
            ' a point near (10,10), so the offset is not applied twice.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub
    ''' <summary>
    ''' Only a left-button release ends the drag, matching the test on press, and the cursor returns
    ''' to the default arrow.
    ''' </summary>
    Public Sub MoveForm_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
