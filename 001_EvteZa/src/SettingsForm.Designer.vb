<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Vpc = New System.Windows.Forms.NumericUpDown()
        Me.Vpd = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Vzfeed = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Vta = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Vts = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Vsl = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Vtc = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.Vpc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vpd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vzfeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vsl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vtc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(143, 265)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Probing Altitude"
        '
        'Vpc
        '
        Me.Vpc.Location = New System.Drawing.Point(125, 38)
        Me.Vpc.Name = "Vpc"
        Me.Vpc.Size = New System.Drawing.Size(59, 20)
        Me.Vpc.TabIndex = 2
        Me.Vpc.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Vpd
        '
        Me.Vpd.Location = New System.Drawing.Point(125, 64)
        Me.Vpd.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Vpd.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.Vpd.Name = "Vpd"
        Me.Vpd.Size = New System.Drawing.Size(59, 20)
        Me.Vpd.TabIndex = 4
        Me.Vpd.Value = New Decimal(New Integer() {8, 0, 0, -2147483648})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Probing Depth"
        '
        'Vzfeed
        '
        Me.Vzfeed.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Vzfeed.Location = New System.Drawing.Point(125, 90)
        Me.Vzfeed.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Vzfeed.Name = "Vzfeed"
        Me.Vzfeed.Size = New System.Drawing.Size(59, 20)
        Me.Vzfeed.TabIndex = 6
        Me.Vzfeed.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Probing Speed"
        '
        'Vta
        '
        Me.Vta.Location = New System.Drawing.Point(125, 116)
        Me.Vta.Name = "Vta"
        Me.Vta.Size = New System.Drawing.Size(59, 20)
        Me.Vta.TabIndex = 8
        Me.Vta.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Travel Altitude"
        '
        'Vts
        '
        Me.Vts.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Vts.Location = New System.Drawing.Point(125, 142)
        Me.Vts.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Vts.Name = "Vts"
        Me.Vts.Size = New System.Drawing.Size(59, 20)
        Me.Vts.TabIndex = 10
        Me.Vts.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Travel Speed"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 216)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Segment Length"
        '
        'Vsl
        '
        Me.Vsl.Location = New System.Drawing.Point(125, 214)
        Me.Vsl.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.Vsl.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Vsl.Name = "Vsl"
        Me.Vsl.Size = New System.Drawing.Size(59, 20)
        Me.Vsl.TabIndex = 12
        Me.Vsl.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(190, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "units/min"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(190, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "units/min"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(33, 172)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(69, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Feed Altitude"
        '
        'Vtc
        '
        Me.Vtc.Location = New System.Drawing.Point(125, 170)
        Me.Vtc.Name = "Vtc"
        Me.Vtc.Size = New System.Drawing.Size(59, 20)
        Me.Vtc.TabIndex = 20
        Me.Vtc.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(190, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "units"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(190, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "units"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(190, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "units"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(190, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "units"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(190, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "units"
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(252, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Vtc)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Vsl)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Vts)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Vta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Vzfeed)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Vpd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Vpc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "SettingsForm"
        Me.Text = "Settings"
        CType(Me.Vpc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vpd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vzfeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vsl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vtc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Vpc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Vpd As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Vzfeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Vta As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Vts As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Vsl As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Vtc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
