' Edits seven shared settings held on UCCNCplugin through numeric controls. On load, the form
' copies each setting into its control and falls back to fixed defaults if that fails. When the
' main form's use box is checked, six of the inputs are locked. Button1 closes the form only after
' checking the Vta and Vpc values, and the Closing handler then writes every control's value back
' to UCCNCplugin.
Imports System.ComponentModel

Public Class SettingsForm
    ''' <summary>
    ''' This handles every kind of close, not only Button1, so the values are written back even when
    ''' the Vta/Vpc check never ran.
    ''' </summary>
    Private Sub SettingsForm_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Each value is rounded to a whole number, but all these controls show no decimal places, so
        ' the values are already whole.
        UCCNCplugin.vpc = Vpc.Value
        UCCNCplugin.vpd = Vpd.Value
        UCCNCplugin.vzfeed = Vzfeed.Value
        UCCNCplugin.vsl = Vsl.Value
        UCCNCplugin.vta = Vta.Value
        UCCNCplugin.vts = Vts.Value
        UCCNCplugin.vtc = Vtc.Value
    End Sub

    ''' <summary>
    ''' Vsl is left out of both branches below, so it stays editable whatever the use box says.
    ''' </summary>
    Private Sub SettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        If UCCNCplugin.myform.use.Checked Then
            Vpc.Enabled = False
            Vpd.Enabled = False
            Vzfeed.Enabled = False
            Vta.Enabled = False
            Vts.Enabled = False
            Vtc.Enabled = False
        Else
            Vpc.Enabled = True
            Vpd.Enabled = True
            Vzfeed.Enabled = True
            Vta.Enabled = True
            Vts.Enabled = True
            Vtc.Enabled = True
        End If
        ' If any one assignment raises, the ones already made are discarded as the handler
        ' overwrites all seven controls. For example, a failure on Vtc also resets Vpc through
        ' Vts.
        On Error GoTo ErrorHandler
        Vpc.Value = UCCNCplugin.vpc
        Vpd.Value = UCCNCplugin.vpd
        Vzfeed.Value = UCCNCplugin.vzfeed
        Vsl.Value = UCCNCplugin.vsl
        Vta.Value = UCCNCplugin.vta
        Vts.Value = UCCNCplugin.vts
        Vtc.Value = UCCNCplugin.vtc
        Exit Sub

        ' In case of errors set default values.

ErrorHandler:
        ' These defaults keep Vta (15) above Vpc (0), so they pass the check in Button1_Click.
        Vpc.Value = 0
        Vpd.Value = -8
        Vzfeed.Value = 100
        Vsl.Value = 1
        Vta.Value = 15
        Vts.Value = 1000
        Vtc.Value = 2
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The comparison is strict, so equal values are accepted. With Vta 0 and Vpc 5 the message
        ' is shown and the form stays open.
        If Vta.Value < Vpc.Value Then
            MsgBox _
                (
                    "travel altitude should be greater then probing altitude!" _
                    + ControlChars.NewLine + _
                    "                                     or" +
                    ControlChars.NewLine +
                    "probing altitude should be smaller then travel altitude!"
                )
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' This selects the whole number so typing replaces it. For example, -8 gives a selection of 2
    ''' characters and 1000 gives 4.
    ''' </summary>
    Private Sub Vpc_Enter(sender As Object, e As EventArgs) Handles Vpc.Enter
        Vpc.Select(0, Vpc.Value.ToString().Length)
    End Sub

    Private Sub Vpc_Click(sender As Object, e As EventArgs) Handles Vpc.Click
        Vpc.Select(0, Vpc.Value.ToString().Length)
    End Sub

    Private Sub Vpd_Enter(sender As Object, e As EventArgs) Handles Vpd.Enter
        Vpd.Select(0, Vpd.Value.ToString().Length)
    End Sub

    Private Sub Vpd_Click(sender As Object, e As EventArgs) Handles Vpd.Click
        Vpd.Select(0, Vpd.Value.ToString().Length)
    End Sub

    Private Sub Vzfeed_Enter(sender As Object, e As EventArgs) Handles Vzfeed.Enter
        Vzfeed.Select(0, Vzfeed.Value.ToString().Length)
    End Sub

    Private Sub Vzfeed_Click(sender As Object, e As EventArgs) Handles Vzfeed.Click
        Vzfeed.Select(0, Vzfeed.Value.ToString().Length)
    End Sub

    Private Sub Vsl_Enter(sender As Object, e As EventArgs) Handles Vsl.Enter
        Vsl.Select(0, Vsl.Value.ToString().Length)
    End Sub

    Private Sub Vsl_Click(sender As Object, e As EventArgs) Handles Vsl.Click
        Vsl.Select(0, Vsl.Value.ToString().Length)
    End Sub

    Private Sub Vta_Enter(sender As Object, e As EventArgs) Handles Vta.Enter
        Vta.Select(0, Vta.Value.ToString().Length)
    End Sub

    Private Sub Vta_Click(sender As Object, e As EventArgs) Handles Vta.Click
        Vta.Select(0, Vta.Value.ToString().Length)
    End Sub

    Private Sub Vts_Enter(sender As Object, e As EventArgs) Handles Vts.Enter
        Vts.Select(0, Vts.Value.ToString().Length)
    End Sub

    Private Sub Vts_Click(sender As Object, e As EventArgs) Handles Vts.Click
        Vts.Select(0, Vts.Value.ToString().Length)
    End Sub

    Private Sub Vtc_Enter(sender As Object, e As EventArgs) Handles Vtc.Enter
        Vtc.Select(0, Vtc.Value.ToString().Length)
    End Sub

    ''' <summary>
    ''' Vtc follows the same pattern for mouse clicks as for entering the control.
    ''' </summary>
    Private Sub Vtc_Click(sender As Object, e As EventArgs) Handles Vtc.Click
        Vtc.Select(0, Vtc.Value.ToString().Length)
    End Sub

End Class
