' Implements an on-screen keypad and expression calculator. Key buttons paste text into tbInput,
' and every text change is checked by hivkif and evaluated by MyEval. The status box and the input
' colour then show the outcome. When the form is shown, the UC variables are copied into an array
' for the evaluator, and the UF_ functions are registered under short names so expressions can
' read live values. Enter writes Result into the field given by PluginMain.CurrentAS3 and
' CurrentField before closing. Closing happens in two stages: the first FormClosing is cancelled
' while a background thread stops PluginMain's loop, and only the second one saves the window
' position to the INI file.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Threading
Imports Plugininterface

Partial Class PluginForm
    Private UC As Entry
    Private PluginMain As UCCNCplugin
    Private MustClose As Boolean = False
    Private MyMemory() As Double
    ''' <summary>
    ''' Shared by every instance of the form, so the settings loaded in Load and the position
    ''' written on close belong to the class rather than to one window.
    ''' </summary>
    Friend Shared MyIni As New IniFile
    ''' <summary>
    ''' Filled in Shown with MaxVar+1 values, indices 0 through MaxVar, and then handed to
    ''' MyEval.Reset.
    ''' </summary>
    Private UCMemory() As Double
    Private MyEval As New cEval(MyMemory)
    ''' <summary>
    ''' Makes the AddFunction calls in Shown run once per form instance, even if Shown fires again.
    ''' </summary>
    Private FnsAdded As Boolean = False
    ''' <summary>
    ''' Gates every use of Result. Enter writes Result only when this is True, = copies it into
    ''' tbInput only when True, and MS is enabled only when True.
    ''' </summary>
    Private HasResult As Boolean = False
    Private Result As Double
    ''' <summary>
    ''' Loaded in Load only if the file exists, and saved unconditionally on the second, real close.
    ''' </summary>
    Private MyIniFile As String = System.Windows.Forms.Application.StartupPath & "\Plugins\UCCNC_OSK.ini"
    Private MyFunctions As Functions

    ''' <summary>
    ''' An empty string means nothing is stored, and Memories then disables MC and MR.
    ''' </summary>
    Private MemoryStr As String = ""
    ''' <summary>
    ''' btnFn clears this before showing the Functions dialog and inserts it into tbInput afterwards
    ''' only if it is non-empty.
    ''' </summary>
    Friend Shared FnString As String = ""
    ''' <summary>
    ''' Drag state: set on left mouse down, used by MouseMove, cleared on left mouse up.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

    Public Sub New(ByVal CallerPluginMain As UCCNCplugin)
        UC = CallerPluginMain.UC
        PluginMain = CallerPluginMain
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Adds the assembly version to the title, then restores the saved window position if it still
    ''' lies on the primary screen.
    ''' </summary>
    Private Sub PluginForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "On-Screen Keyboard / Calculator - v" & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        If IO.File.Exists(MyIniFile) Then
            MyIni.Load(MyIniFile, False)
        End If
        Dim tp() As String
        ' The default is the current location, so a missing key still splits into two parts. For
        ' example, a stored "120,340" becomes tp = {"120","340"}. A value without a comma or with
        ' non-numeric parts makes the indexing or Convert.ToInt32 throw.
        tp = MyIni.GetKeyValue("OSK", "MainWindowPos", Me.Location.X.ToString & "," & Me.Location.Y.ToString).Split(","c)
        Dim temppoint As Point = New Point(Convert.ToInt32(tp(0)), Convert.ToInt32(tp(1)))
        ' Only the top-left corner is tested. If it is outside the working area, the form keeps
        ' its existing location.
        If Screen.PrimaryScreen.WorkingArea.Contains(temppoint) Then Me.Location = temppoint
    End Sub

    ''' <summary>
    ''' The first close request is always cancelled and handed to Closeform on another thread.
    ''' Closeform sets MustClose and closes again, and only then does the Else branch save the
    ''' position and the INI file.
    ''' </summary>
    Private Sub PluginForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not MustClose Then
            e.Cancel = True
            Dim CloseThread As New Threading.Thread(AddressOf Closeform)
            ' Gives the worker thread the UI thread's culture.
            CloseThread.CurrentCulture = Threading.Thread.CurrentThread.CurrentCulture
            CloseThread.Start()
        Else
            ' A position off the primary working area is not stored, so the saved value on the
            ' next Load is the previous one.
            If Screen.PrimaryScreen.WorkingArea.Contains(Me.Location) Then
                MyIni.SetKeyValue("OSK", "MainWindowPos", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
            End If
            MyIni.Save(MyIniFile)
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. It sets LoopStop, then polls every 10 ms with no timeout until
    ''' PluginMain stops reporting LoopWorking. Only then does it set MustClose and close again on
    ''' the form's thread, so the saving branch of FormClosing runs.
    ''' </summary>
    Public Sub Closeform()
        PluginMain.LoopStop = True
        Do While PluginMain.LoopWorking
            Threading.Thread.Sleep(10)
        Loop
        MustClose = True
        Me.BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    ''' <summary>
    ''' If HasResult is False, the form closes without writing anything back, so an invalid or
    ''' rejected expression leaves the field untouched. Because Close is routed through FormClosing,
    ''' the form only disappears after Closeform's wait finishes.
    ''' </summary>
    Private Sub SaveAndClose()
        If HasResult Then
            UC.Focusoutoffield()
            UC.Setfield(PluginMain.CurrentAS3, Result, PluginMain.CurrentField)
            UC.Validatefield(PluginMain.CurrentAS3, PluginMain.CurrentField)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called after every evaluation and memory change to keep MC, MR and MS enabled in step with
    ''' MemoryStr and HasResult.
    ''' </summary>
    Private Sub Memories()
        btnMC.Enabled = (MemoryStr <> "")
        btnMR.Enabled = (MemoryStr <> "")
        btnMS.Enabled = HasResult
    End Sub

    ''' <summary>
    ''' On success, the status box is replaced with the result and any error text, and the input
    ''' turns light green. On failure, it shows the parse text, the error position and the error
    ''' text, and turns red.
    ''' </summary>
    Private Sub hiv(parstr As String)
        If MyEval.Evaluate(parstr) Then
            tbStatus.Clear()
            If MyEval.Result IsNot Nothing Then tbStatus.AppendText("Result: " & MyEval.Result.ToString & vbCrLf)
            If MyEval.ErrorText <> "" Then tbStatus.AppendText("Error: '" & MyEval.ErrorText & "'" & vbCrLf)
            ' HasResult follows whether MyEval produced a result, not whether ErrorText is empty,
            ' so a result with an error message still counts.
            HasResult = (MyEval.Result IsNot Nothing)
            ' When ParseText is empty, Result is forced to 0 instead of copying MyEval.Result.
            If MyEval.ParseText = "" Then
                Result = 0
            Else
                Result = MyEval.Result
            End If
            tbInput.BackColor = System.Drawing.Color.LightGreen
        Else
            tbStatus.Clear()
            tbStatus.AppendText("Parse: " & MyEval.ParseText & vbCrLf)
            tbStatus.AppendText("  Pos: " & MyEval.ParseError & vbCrLf)
            tbStatus.AppendText(MyEval.ErrorText)
            ' Clearing HasResult here stops Enter, = and MS from using a stale Result from an
            ' earlier successful evaluation.
            HasResult = False
            tbInput.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Rejects any text containing "=", such as "a=3", before it reaches the evaluator.
    ''' </summary>
    Private Sub hivkif(parstr As String)
        If InStr(parstr, "=") = 0 Then
            hiv(parstr)
        Else
            ' This branch appends without clearing tbStatus and leaves the input colour as it was,
            ' so older messages stay visible. HasResult is still cleared.
            tbStatus.AppendText("Only expression allowed" & vbCrLf)
            HasResult = False
        End If
    End Sub


    ''' <summary>
    ''' Selecting all the text first means the first key pressed replaces the whole input.
    ''' </summary>
    Private Sub PluginForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        tbInput.Focus()
        tbInput.SelectAll()
        Dim MaxVar As Integer = UC.GetMaxVar
        ReDim UCMemory(MaxVar)
        ' The UC variables are copied once per Shown, so later changes to them are not seen
        ' through this array until the form is shown again.
        For nn = 0 To MaxVar
            UCMemory(nn) = UC.Getvar(nn)
        Next
        MyEval.Reset(UCMemory)
        If Not FnsAdded Then
            FnsAdded = True
            ' Each name maps to a UF_ function that queries UC when the evaluator calls it, so
            ' axis values are read at evaluation time rather than at registration.
            MyEval.AddFunction("X", AddressOf UF_X, 0)
            MyEval.AddFunction("Y", AddressOf UF_Y, 0)
            MyEval.AddFunction("Z", AddressOf UF_Z, 0)
            MyEval.AddFunction("A", AddressOf UF_A, 0)
            MyEval.AddFunction("B", AddressOf UF_B, 0)
            MyEval.AddFunction("C", AddressOf UF_C, 0)
            MyEval.AddFunction("MY", AddressOf UF_MY, 0)
            MyEval.AddFunction("MX", AddressOf UF_MX, 0)
            MyEval.AddFunction("MZ", AddressOf UF_MZ, 0)
            MyEval.AddFunction("MA", AddressOf UF_MA, 0)
            MyEval.AddFunction("MB", AddressOf UF_MB, 0)
            MyEval.AddFunction("MC", AddressOf UF_MC, 0)
            MyEval.AddFunction("PX", AddressOf UF_PX, 0)
            MyEval.AddFunction("PY", AddressOf UF_PY, 0)
            MyEval.AddFunction("PZ", AddressOf UF_PZ, 0)
            MyEval.AddFunction("PA", AddressOf UF_PA, 0)
            MyEval.AddFunction("PB", AddressOf UF_PB, 0)
            MyEval.AddFunction("PC", AddressOf UF_PC, 0)
            MyEval.AddFunction("FRO", AddressOf UF_FRO, 0)
            MyEval.AddFunction("SRO", AddressOf UF_SRO, 0)
            MyEval.AddFunction("JRO", AddressOf UF_JRO, 0)
            MyEval.AddFunction("SX", AddressOf UF_SX, 0)
            MyEval.AddFunction("SY", AddressOf UF_SY, 0)
            MyEval.AddFunction("SZ", AddressOf UF_SZ, 0)
            MyEval.AddFunction("SA", AddressOf UF_SA, 0)
            MyEval.AddFunction("SB", AddressOf UF_SB, 0)
            MyEval.AddFunction("SC", AddressOf UF_SC, 0)
            MyEval.AddFunction("RX", AddressOf UF_RX, 0)
            MyEval.AddFunction("RY", AddressOf UF_RY, 0)
            MyEval.AddFunction("RA", AddressOf UF_RA, 0)
        End If
        Memories()
    End Sub

    ''' <summary>
    ''' Programmatic changes from the buttons, Equ and CLRRST also raise this, so every edit is
    ''' re-evaluated and the memory buttons are refreshed.
    ''' </summary>
    Private Sub tbInput_TextChanged(sender As Object, e As EventArgs) Handles tbInput.TextChanged
        hivkif(tbInput.Text)
        Memories()
    End Sub

    Friend Function UF_X(ByRef Params() As Double) As Double
        Return UC.GetXpos
    End Function

    Friend Function UF_MX(ByRef Params() As Double) As Double
        Return UC.GetXmachpos
    End Function

    ''' <summary>
    ''' PX through PC read Getvar with the fixed indices 5061 through 5066, in the order X, Y, Z, A,
    ''' B, C.
    ''' </summary>
    Friend Function UF_PX(ByRef Params() As Double) As Double
        Return UC.Getvar(5061)
    End Function

    Friend Function UF_SX(ByRef Params() As Double) As Double
        Return UC.GetXscale
    End Function

    Friend Function UF_Y(ByRef Params() As Double) As Double
        Return UC.GetYpos
    End Function

    Friend Function UF_MY(ByRef Params() As Double) As Double
        Return UC.GetYmachpos
    End Function

    Friend Function UF_PY(ByRef Params() As Double) As Double
        Return UC.Getvar(5062)
    End Function

    Friend Function UF_SY(ByRef Params() As Double) As Double
        Return UC.GetYscale
    End Function

    Friend Function UF_Z(ByRef Params() As Double) As Double
        Return UC.GetZpos
    End Function

    Friend Function UF_MZ(ByRef Params() As Double) As Double
        Return UC.GetZmachpos
    End Function

    Friend Function UF_PZ(ByRef Params() As Double) As Double
        Return UC.Getvar(5063)
    End Function

    Friend Function UF_SZ(ByRef Params() As Double) As Double
        Return UC.GetZscale
    End Function

    Friend Function UF_A(ByRef Params() As Double) As Double
        Return UC.GetApos
    End Function

    Friend Function UF_MA(ByRef Params() As Double) As Double
        Return UC.GetAmachpos
    End Function

    Friend Function UF_PA(ByRef Params() As Double) As Double
        Return UC.Getvar(5064)
    End Function

    Friend Function UF_SA(ByRef Params() As Double) As Double
        Return UC.GetAscale
    End Function

    Friend Function UF_B(ByRef Params() As Double) As Double
        Return UC.GetBpos
    End Function

    Friend Function UF_MB(ByRef Params() As Double) As Double
        Return UC.GetBmachpos
    End Function

    Friend Function UF_PB(ByRef Params() As Double) As Double
        Return UC.Getvar(5065)
    End Function

    Friend Function UF_SB(ByRef Params() As Double) As Double
        Return UC.GetBscale
    End Function

    Friend Function UF_C(ByRef Params() As Double) As Double
        Return UC.GetCpos
    End Function

    Friend Function UF_MC(ByRef Params() As Double) As Double
        Return UC.GetCmachpos
    End Function

    Friend Function UF_PC(ByRef Params() As Double) As Double
        Return UC.Getvar(5066)
    End Function

    Friend Function UF_SC(ByRef Params() As Double) As Double
        Return UC.GetCscale
    End Function

    ''' <summary>
    ''' Strips "%" and converts to an integer. For example, "120%" returns 120, while text such as
    ''' "12.5" or an empty string makes Convert.ToInt32 throw.
    ''' </summary>
    Friend Function UF_FRO(ByRef Params() As Double) As Double
        Return Convert.ToInt32(UC.Getfield(True, 232).Replace("%", ""))
    End Function

    Friend Function UF_SRO(ByRef Params() As Double) As Double
        Return Convert.ToInt32(UC.Getfield(True, 233).Replace("%", ""))
    End Function

    Friend Function UF_JRO(ByRef Params() As Double) As Double
        ' Unlike FRO and SRO, this reads the field directly as an integer, with False as the first
        ' argument.
        Return UC.Getfieldint(False, 913)
    End Function

    ''' <summary>
    ''' GetRotate fills x, y and a through ByRef arguments. RX, RY and RA each make their own call
    ''' and keep one of the three values.
    ''' </summary>
    Friend Function UF_RX(ByRef Params() As Double) As Double
        Dim a As Double, x As Double, y As Double
        UC.GetRotate(x, y, a)
        Return x
    End Function

    Friend Function UF_RY(ByRef Params() As Double) As Double
        Dim a As Double, x As Double, y As Double
        UC.GetRotate(x, y, a)
        Return y
    End Function

    Friend Function UF_RA(ByRef Params() As Double) As Double
        Dim a As Double, x As Double, y As Double
        UC.GetRotate(x, y, a)
        Return a
    End Function


    ''' <summary>
    ''' Paste replaces the current selection at the caret, so after SelectAll the inserted text
    ''' replaces the whole input. The change raises TextChanged and so triggers a re-evaluation.
    ''' </summary>
    Private Sub InsertString(str As String)
        tbInput.Paste(str)
    End Sub

    ''' <summary>
    ''' Both MouseDown and Click on this button call SaveAndClose.
    ''' </summary>
    Private Sub btnNEnt_MouseDown(sender As Object, e As MouseEventArgs) Handles btnNEnt.MouseDown
        SaveAndClose()
    End Sub

    Private Sub btnNEnt_Click(sender As Object, e As EventArgs) Handles btnNEnt.Click
        SaveAndClose()
    End Sub

    ''' <summary>
    ''' Every keypad button follows this pattern: insert at the caret, then return focus to tbInput
    ''' so the caret and selection stay there for the next key.
    ''' </summary>
    Private Sub btnNPt_MouseDown(sender As Object, e As MouseEventArgs) Handles btnNPt.MouseDown
        InsertString(".")
        tbInput.Focus()
    End Sub

    Private Sub btnN0_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN0.MouseDown
        InsertString("0")
        tbInput.Focus()
    End Sub

    Private Sub btnN1_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN1.MouseDown
        InsertString("1")
        tbInput.Focus()
    End Sub

    Private Sub btnN2_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN2.MouseDown
        InsertString("2")
        tbInput.Focus()
    End Sub

    Private Sub btnN3_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN3.MouseDown
        InsertString("3")
        tbInput.Focus()
    End Sub

    Private Sub btnN4_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN4.MouseDown
        InsertString("4")
        tbInput.Focus()
    End Sub

    Private Sub btnN5_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN5.MouseDown
        InsertString("5")
        tbInput.Focus()
    End Sub

    Private Sub btnN6_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN6.MouseDown
        InsertString("6")
        tbInput.Focus()
    End Sub

    Private Sub btnN7_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN7.MouseDown
        InsertString("7")
        tbInput.Focus()
    End Sub

    Private Sub btnN8_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN8.MouseDown
        InsertString("8")
        tbInput.Focus()
    End Sub

    Private Sub btnN9_MouseDown(sender As Object, e As MouseEventArgs) Handles btnN9.MouseDown
        InsertString("9")
        tbInput.Focus()
    End Sub

    ''' <summary>
    ''' Closes without writing Result, still going through the two-stage close in FormClosing.
    ''' </summary>
    Private Sub btnESC_MouseDown(sender As Object, e As MouseEventArgs) Handles btnESC.MouseDown
        Me.Close()
    End Sub

    Private Sub btnESC_Click(sender As Object, e As EventArgs) Handles btnESC.Click
        Me.Close()
    End Sub

    Private Sub btnDiv_MouseDown(sender As Object, e As MouseEventArgs) Handles btnDiv.MouseDown
        InsertString("/")
        tbInput.Focus()
    End Sub

    Private Sub btnMul_MouseDown(sender As Object, e As MouseEventArgs) Handles btnMul.MouseDown
        InsertString("*")
        tbInput.Focus()
    End Sub

    Private Sub btnMin_MouseDown(sender As Object, e As MouseEventArgs) Handles btnMin.MouseDown
        InsertString("-")
        tbInput.Focus()
    End Sub

    Private Sub btnPlus_MouseDown(sender As Object, e As MouseEventArgs) Handles btnPlus.MouseDown
        InsertString("+")
        tbInput.Focus()
    End Sub


    ''' <summary>
    ''' The Functions dialog is created once and reused, and is recreated only if it is missing or
    ''' has been disposed.
    ''' </summary>
    Private Sub btnFn_MouseDown(sender As Object, e As MouseEventArgs) Handles btnFn.MouseDown
        If MyFunctions Is Nothing Then
            MyFunctions = New Functions
        End If
        If MyFunctions.IsDisposed Then
            MyFunctions = New Functions
        End If
        FnString = ""
        MyFunctions.ShowDialog()
        tbInput.Focus()
        If FnString <> "" Then
            InsertString(FnString)
        End If
    End Sub

    Private Sub btnErs_MouseDown(sender As Object, e As MouseEventArgs) Handles btnErs.MouseDown
        ' Focus must move to tbInput before SendKeys, otherwise the backspace would go to
        ' whichever control has focus.
        tbInput.Focus()
        SendKeys.Send("{BACKSPACE}")
    End Sub

    ''' <summary>
    ''' This button only returns focus to the input.
    ''' </summary>
    Private Sub btnSave_MouseDown(sender As Object, e As MouseEventArgs) Handles btnSave.MouseDown
        tbInput.Focus()
    End Sub

    Private Sub btnLoad_MouseDown(sender As Object, e As MouseEventArgs) Handles btnLoad.MouseDown
        tbInput.Focus()
    End Sub

    Private Sub btnPrntBgn_MouseDown(sender As Object, e As MouseEventArgs) Handles btnPrntBgn.MouseDown
        InsertString("[")
        tbInput.Focus()
    End Sub

    Private Sub btnPrntEnd_MouseDown(sender As Object, e As MouseEventArgs) Handles btnPrntEnd.MouseDown
        InsertString("]")
        tbInput.Focus()
    End Sub

    ''' <summary>
    ''' Toggles the input. Any text other than "0" becomes "0", and "0" is replaced by
    ''' PluginMain.CurrentText. So two presses starting from "5+1" give "0" and then CurrentText.
    ''' </summary>
    Private Sub btnCLRRST_MouseDown(sender As Object, e As EventArgs) Handles btnCLRRST.MouseDown
        If tbInput.Text = "0" Then
            tbInput.Text = PluginMain.CurrentText
        Else
            tbInput.Text = "0"
        End If
        tbInput.SelectAll()
        tbInput.Focus()
    End Sub

    Private Sub btnMC_MouseDown(sender As Object, e As EventArgs) Handles btnMC.MouseDown
        MemoryStr = ""
        Memories()
        tbInput.Focus()
    End Sub

    Private Sub btnMR_MouseDown(sender As Object, e As EventArgs) Handles btnMR.MouseDown
        ' Inserts the stored expression text, not a computed number, at the caret.
        InsertString(MemoryStr)
        tbInput.Focus()
    End Sub

    Private Sub btnMS_MouseDown(sender As Object, e As EventArgs) Handles btnMS.MouseDown
        ' Stores the raw text, so "2*3" is saved as "2*3" rather than 6. The button is only
        ' enabled while HasResult is True.
        MemoryStr = tbInput.Text
        Memories()
        tbInput.Focus()
    End Sub

    Private Sub btnEqu_MouseDown(sender As Object, e As EventArgs) Handles btnEqu.MouseDown
        If HasResult Then
            ' Result.ToString uses the current culture. Setting the text raises TextChanged, which
            ' evaluates the number again.
            tbInput.Text = Result.ToString
            tbInput.SelectAll()
        End If
        tbInput.Focus()
    End Sub

    ''' <summary>
    ''' Dragging anywhere on the form's own surface moves the window; the offset of the grab point
    ''' is remembered.
    ''' </summary>
    Public Sub MoveForm_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = True 'Initialize variable
            Me.Cursor = Cursors.NoMove2D 'Change cursor symbol
            MoveForm_MousePosition = e.Location 'Get mouse position
        End If
    End Sub

    Public Sub MoveForm_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If MoveForm Then
            ' For example, with the form at (100,100) and the grab point at (10,10), a move to
            ' (15,12) shifts it by (5,2) to (105,102). The grab point stays fixed relative to the
            ' form.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition) 'Get the previous position first, then calculate the moving distance
        End If
    End Sub

    Public Sub MoveForm_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
