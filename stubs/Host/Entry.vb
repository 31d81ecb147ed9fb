' Stand-in for the CNC controller's plug-in entry point, which can't be had here. It is not the
' controller: it moves no machine and runs no G-code. It holds the controller state that the
' plug-ins read and write (text fields, axis positions and scales, rotation, variables, the loaded
' file, the jog state) and shows it in MainForm when one is attached.
Public Class Entry

    ''' <summary>
    ''' What a plug-in tells about itself in Getproperties_event.
    ''' </summary>
    Public Class Pluginproperties
        Public author As String
        Public pluginname As String
        Public pluginversion As String
    End Class

    Public Const MaxVar As Integer = 10000
    Public Vars(MaxVar) As Double
    ''' <summary>
    ''' Text fields by screen and number; see FieldKey. A field nobody has set reads empty.
    ''' </summary>
    Public Fields As New Dictionary(Of String, String)
    ''' <summary>
    ''' Work (pos) and machine (machpos) positions and scales of X, Y, Z, A, B, C, and the
    ''' coordinate rotation, by name as the window lists them.
    ''' </summary>
    Public Values As New Dictionary(Of String, Double)
    Public JogDisabled As Boolean
    Public LoadedFile As String = ""
    Public LoadedText As String = ""
    Public Window As MainForm

    Public Sub New()
        For Each axis As String In {"X", "Y", "Z", "A", "B", "C"}
            Values(axis & "pos") = 0
            Values(axis & "machpos") = 0
            Values(axis & "scale") = 1
        Next
        Values("Rotate x") = 0
        Values("Rotate y") = 0
        Values("Rotate angle") = 0
        ' Main screen fields 232 and 233 are the feed and spindle overrides.
        Fields(FieldKey(True, 232)) = "100%"
        Fields(FieldKey(True, 233)) = "100%"
    End Sub

    Public Shared Function FieldKey(ByVal Ismainscreen As Boolean, ByVal number As Integer) As String
        Return If(Ismainscreen, "main ", "other ") & number
    End Function

    Public Function Getfield(ByVal Ismainscreen As Boolean, ByVal number As Integer) As String
        Dim text As String = ""
        Fields.TryGetValue(FieldKey(Ismainscreen, number), text)
        Return text
    End Function

    Public Function Getfieldint(ByVal Ismainscreen As Boolean, ByVal number As Integer) As Integer
        Return CInt(Val(Getfield(Ismainscreen, number)))
    End Function

    Public Sub Setfield(ByVal Ismainscreen As Boolean, ByVal value As Double, ByVal number As Integer)
        Fields(FieldKey(Ismainscreen, number)) = value.ToString()
    End Sub

    Public Sub Validatefield(ByVal Ismainscreen As Boolean, ByVal number As Integer)
        If Window IsNot Nothing Then Window.ShowField(FieldKey(Ismainscreen, number))
    End Sub

    Public Sub Focusoutoffield()
        If Window IsNot Nothing Then Window.FocusOut()
    End Sub

    Public Function GetMaxVar() As Integer
        Return MaxVar
    End Function

    Public Function Getvar(ByVal number As Integer) As Double
        Return Vars(number)
    End Function

    Public Sub Disablejog(ByVal disable As Boolean)
        JogDisabled = disable
        If Window IsNot Nothing Then Window.ShowState()
    End Sub

    Public Sub Loadfile(ByVal filename As String)
        LoadedFile = filename
        LoadedText = IO.File.ReadAllText(filename)
        If Window IsNot Nothing Then Window.ShowState()
    End Sub

    Public Sub GetRotate(ByRef x As Double, ByRef y As Double, ByRef a As Double)
        x = Values("Rotate x")
        y = Values("Rotate y")
        a = Values("Rotate angle")
    End Sub

    Public Function GetXpos() As Double
        Return Values("Xpos")
    End Function
    Public Function GetYpos() As Double
        Return Values("Ypos")
    End Function
    Public Function GetZpos() As Double
        Return Values("Zpos")
    End Function
    Public Function GetApos() As Double
        Return Values("Apos")
    End Function
    Public Function GetBpos() As Double
        Return Values("Bpos")
    End Function
    Public Function GetCpos() As Double
        Return Values("Cpos")
    End Function

    Public Function GetXmachpos() As Double
        Return Values("Xmachpos")
    End Function
    Public Function GetYmachpos() As Double
        Return Values("Ymachpos")
    End Function
    Public Function GetZmachpos() As Double
        Return Values("Zmachpos")
    End Function
    Public Function GetAmachpos() As Double
        Return Values("Amachpos")
    End Function
    Public Function GetBmachpos() As Double
        Return Values("Bmachpos")
    End Function
    Public Function GetCmachpos() As Double
        Return Values("Cmachpos")
    End Function

    Public Function GetXscale() As Double
        Return Values("Xscale")
    End Function
    Public Function GetYscale() As Double
        Return Values("Yscale")
    End Function
    Public Function GetZscale() As Double
        Return Values("Zscale")
    End Function
    Public Function GetAscale() As Double
        Return Values("Ascale")
    End Function
    Public Function GetBscale() As Double
        Return Values("Bscale")
    End Function
    Public Function GetCscale() As Double
        Return Values("Cscale")
    End Function

End Class
