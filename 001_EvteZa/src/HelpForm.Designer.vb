<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "EvteZa levels a G-code job to an uneven surface: it probes a grid of points, " &
            "then follows the surface by interpolating each move's Z between the four probe points around it." & vbCrLf & vbCrLf &
            "File Open (or drop a file on the picture): reads the job and shows its feed moves and arcs in blue, " &
            "its drill holes (G81) in yellow and the probe grid in red. Lines, X length and Y length come from the job; " &
            "rapid moves (G00) do not widen the grid." & vbCrLf & vbCrLf &
            "Points on X direction, Points on Y direction: the number of probe points along each axis. " &
            "Enter redraws the grid." & vbCrLf & vbCrLf &
            "Tool Z Offset: subtracted from every leveled Z." & vbCrLf & vbCrLf &
            "Manual Zero: the program stops (M0) for you to zero the tool. Auto Zero: the tool is probed at XP, YP " &
            "and zeroed with G92 Z0, before and after probing and after each tool change (M06)." & vbCrLf & vbCrLf &
            "Digitize File:" & vbCrLf &
            "  none: the probing program and the leveled job are sent together; the probed heights are kept in #100, #101, ..." & vbCrLf &
            "  create: only the probing program is sent, between M40 and M41, so that the controller records the probed points in a digitize file." & vbCrLf &
            "  use: choose a digitize file with ""..."": its grid sets the points on X and Y, and the job is leveled with its heights as numbers, without probing. " &
            "Open the job after the digitize file." & vbCrLf & vbCrLf &
            "Settings: probing altitude (where each probe starts), probing depth (how far it may go), probing speed, " &
            "travel altitude, travel speed, segment length (feed moves and arcs are split into pieces no longer than this) and feed altitude." & vbCrLf & vbCrLf &
            "Create GCode and send: writes EvteZa.ACA beside the controller and loads it there."
        '
        'HelpForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 420)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "HelpForm"
        Me.Text = "EvteZa - Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
