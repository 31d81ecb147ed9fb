<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PluginForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PluginForm))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Vpsx = New System.Windows.Forms.NumericUpDown()
        Me.Ll = New System.Windows.Forms.Label()
        Me.Lpsx = New System.Windows.Forms.Label()
        Me.Lyl = New System.Windows.Forms.Label()
        Me.Lxl = New System.Windows.Forms.Label()
        Me.BtnToUCCNC = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Ltp = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Lszh = New System.Windows.Forms.Label()
        Me.Vpsy = New System.Windows.Forms.NumericUpDown()
        Me.Lpsy = New System.Windows.Forms.Label()
        Me.Vtzh = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Vyp = New System.Windows.Forms.TextBox()
        Me.Vxp = New System.Windows.Forms.TextBox()
        Me.RadioManual = New System.Windows.Forms.RadioButton()
        Me.RadioAuto = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.use = New System.Windows.Forms.RadioButton()
        Me.Create = New System.Windows.Forms.RadioButton()
        Me.None = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.warning = New System.Windows.Forms.Label()
        Me.helpbtn = New System.Windows.Forms.Button()
        Me.BtnSettings = New System.Windows.Forms.Button()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vpsx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vpsy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(831, 571)
        Me.PictureBox2.TabIndex = 203
        Me.PictureBox2.TabStop = False
        '
        'Vpsx
        '
        Me.Vpsx.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Vpsx.Location = New System.Drawing.Point(279, 604)
        Me.Vpsx.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Vpsx.Name = "Vpsx"
        Me.Vpsx.Size = New System.Drawing.Size(52, 20)
        Me.Vpsx.TabIndex = 130
        Me.Vpsx.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Ll
        '
        Me.Ll.AutoSize = True
        Me.Ll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ll.Location = New System.Drawing.Point(9, 581)
        Me.Ll.Name = "Ll"
        Me.Ll.Size = New System.Drawing.Size(41, 13)
        Me.Ll.TabIndex = 58
        Me.Ll.Text = "Lines ="
        '
        'Lpsx
        '
        Me.Lpsx.AutoSize = True
        Me.Lpsx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lpsx.Location = New System.Drawing.Point(169, 605)
        Me.Lpsx.Name = "Lpsx"
        Me.Lpsx.Size = New System.Drawing.Size(104, 13)
        Me.Lpsx.TabIndex = 56
        Me.Lpsx.Text = "Points on X direction"
        '
        'Lyl
        '
        Me.Lyl.AutoSize = True
        Me.Lyl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lyl.Location = New System.Drawing.Point(9, 627)
        Me.Lyl.Name = "Lyl"
        Me.Lyl.Size = New System.Drawing.Size(59, 13)
        Me.Lyl.TabIndex = 52
        Me.Lyl.Text = "Y Length ="
        '
        'Lxl
        '
        Me.Lxl.AutoSize = True
        Me.Lxl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lxl.Location = New System.Drawing.Point(9, 605)
        Me.Lxl.Name = "Lxl"
        Me.Lxl.Size = New System.Drawing.Size(59, 13)
        Me.Lxl.TabIndex = 51
        Me.Lxl.Text = "X Length ="
        '
        'BtnToUCCNC
        '
        Me.BtnToUCCNC.Enabled = False
        Me.BtnToUCCNC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnToUCCNC.Location = New System.Drawing.Point(682, 656)
        Me.BtnToUCCNC.Name = "BtnToUCCNC"
        Me.BtnToUCCNC.Size = New System.Drawing.Size(136, 54)
        Me.BtnToUCCNC.TabIndex = 99
        Me.BtnToUCCNC.Text = "Create GCode and send to UCCNC"
        Me.BtnToUCCNC.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(806, 556)
        Me.PictureBox1.TabIndex = 47
        Me.PictureBox1.TabStop = False
        '
        'Ltp
        '
        Me.Ltp.AutoSize = True
        Me.Ltp.Location = New System.Drawing.Point(202, 581)
        Me.Ltp.Name = "Ltp"
        Me.Ltp.Size = New System.Drawing.Size(71, 13)
        Me.Ltp.TabIndex = 72
        Me.Ltp.Text = "Total points ="
        '
        'TextBox2
        '
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TextBox2.Location = New System.Drawing.Point(665, 22)
        Me.TextBox2.MaxLength = 10000000
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2.ShortcutsEnabled = False
        Me.TextBox2.Size = New System.Drawing.Size(135, 531)
        Me.TextBox2.TabIndex = 73
        Me.TextBox2.Visible = False
        Me.TextBox2.WordWrap = False
        '
        'Lszh
        '
        Me.Lszh.AutoSize = True
        Me.Lszh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lszh.Location = New System.Drawing.Point(406, 589)
        Me.Lszh.Name = "Lszh"
        Me.Lszh.Size = New System.Drawing.Size(69, 13)
        Me.Lszh.TabIndex = 57
        Me.Lszh.Text = "Tool Z Offset"
        '
        'Vpsy
        '
        Me.Vpsy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Vpsy.Location = New System.Drawing.Point(279, 628)
        Me.Vpsy.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Vpsy.Name = "Vpsy"
        Me.Vpsy.Size = New System.Drawing.Size(52, 20)
        Me.Vpsy.TabIndex = 140
        Me.Vpsy.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Lpsy
        '
        Me.Lpsy.AutoSize = True
        Me.Lpsy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lpsy.Location = New System.Drawing.Point(169, 631)
        Me.Lpsy.Name = "Lpsy"
        Me.Lpsy.Size = New System.Drawing.Size(104, 13)
        Me.Lpsy.TabIndex = 80
        Me.Lpsy.Text = "Points on Y direction"
        '
        'Vtzh
        '
        Me.Vtzh.Location = New System.Drawing.Point(491, 585)
        Me.Vtzh.Name = "Vtzh"
        Me.Vtzh.Size = New System.Drawing.Size(85, 20)
        Me.Vtzh.TabIndex = 100
        Me.Vtzh.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(492, 630)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 190
        Me.Label5.Text = "YP"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(403, 633)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 189
        Me.Label4.Text = "XP"
        '
        'Vyp
        '
        Me.Vyp.Enabled = False
        Me.Vyp.Location = New System.Drawing.Point(519, 626)
        Me.Vyp.Name = "Vyp"
        Me.Vyp.Size = New System.Drawing.Size(56, 20)
        Me.Vyp.TabIndex = 200
        Me.Vyp.Text = "0"
        '
        'Vxp
        '
        Me.Vxp.Enabled = False
        Me.Vxp.Location = New System.Drawing.Point(430, 628)
        Me.Vxp.Name = "Vxp"
        Me.Vxp.Size = New System.Drawing.Size(56, 20)
        Me.Vxp.TabIndex = 190
        Me.Vxp.Text = "0"
        '
        'RadioManual
        '
        Me.RadioManual.AutoSize = True
        Me.RadioManual.Checked = True
        Me.RadioManual.Location = New System.Drawing.Point(409, 607)
        Me.RadioManual.Name = "RadioManual"
        Me.RadioManual.Size = New System.Drawing.Size(85, 17)
        Me.RadioManual.TabIndex = 170
        Me.RadioManual.TabStop = True
        Me.RadioManual.Text = "Manual Zero"
        Me.RadioManual.UseVisualStyleBackColor = True
        '
        'RadioAuto
        '
        Me.RadioAuto.AutoSize = True
        Me.RadioAuto.Location = New System.Drawing.Point(509, 606)
        Me.RadioAuto.Name = "RadioAuto"
        Me.RadioAuto.Size = New System.Drawing.Size(72, 17)
        Me.RadioAuto.TabIndex = 180
        Me.RadioAuto.Text = "Auto Zero"
        Me.RadioAuto.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.use)
        Me.GroupBox1.Controls.Add(Me.Create)
        Me.GroupBox1.Controls.Add(Me.None)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 653)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(589, 58)
        Me.GroupBox1.TabIndex = 209
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Digitize File"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(179, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(373, 20)
        Me.TextBox1.TabIndex = 4
        Me.TextBox1.Text = "none"
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(558, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 20)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'use
        '
        Me.use.AutoSize = True
        Me.use.Location = New System.Drawing.Point(124, 23)
        Me.use.Name = "use"
        Me.use.Size = New System.Drawing.Size(42, 17)
        Me.use.TabIndex = 2
        Me.use.Text = "use"
        Me.use.UseVisualStyleBackColor = True
        '
        'Create
        '
        Me.Create.AutoSize = True
        Me.Create.Location = New System.Drawing.Point(63, 23)
        Me.Create.Name = "Create"
        Me.Create.Size = New System.Drawing.Size(55, 17)
        Me.Create.TabIndex = 1
        Me.Create.Text = "create"
        Me.Create.UseVisualStyleBackColor = True
        '
        'None
        '
        Me.None.AutoSize = True
        Me.None.Checked = True
        Me.None.Location = New System.Drawing.Point(8, 23)
        Me.None.Name = "None"
        Me.None.Size = New System.Drawing.Size(49, 17)
        Me.None.TabIndex = 0
        Me.None.TabStop = True
        Me.None.Text = "none"
        Me.None.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(371, 763)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 210
        Me.Label1.Text = "0"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(607, 656)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(69, 55)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "File Open"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'warning
        '
        Me.warning.AutoSize = True
        Me.warning.Font = New System.Drawing.Font("Microsoft Sans Serif", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.warning.Location = New System.Drawing.Point(154, 231)
        Me.warning.Name = "warning"
        Me.warning.Size = New System.Drawing.Size(0, 108)
        Me.warning.TabIndex = 213
        '
        'helpbtn
        '
        Me.helpbtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helpbtn.Location = New System.Drawing.Point(607, 616)
        Me.helpbtn.Name = "helpbtn"
        Me.helpbtn.Size = New System.Drawing.Size(69, 35)
        Me.helpbtn.TabIndex = 214
        Me.helpbtn.Text = "Help"
        Me.helpbtn.UseVisualStyleBackColor = True
        '
        'BtnSettings
        '
        Me.BtnSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSettings.Location = New System.Drawing.Point(682, 616)
        Me.BtnSettings.Name = "BtnSettings"
        Me.BtnSettings.Size = New System.Drawing.Size(135, 35)
        Me.BtnSettings.TabIndex = 215
        Me.BtnSettings.Text = "Settings"
        Me.BtnSettings.UseVisualStyleBackColor = True
        '
        'PluginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 714)
        Me.Controls.Add(Me.BtnSettings)
        Me.Controls.Add(Me.helpbtn)
        Me.Controls.Add(Me.warning)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.RadioAuto)
        Me.Controls.Add(Me.RadioManual)
        Me.Controls.Add(Me.Vyp)
        Me.Controls.Add(Me.Vxp)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Vtzh)
        Me.Controls.Add(Me.Vpsy)
        Me.Controls.Add(Me.Lpsy)
        Me.Controls.Add(Me.Ltp)
        Me.Controls.Add(Me.Vpsx)
        Me.Controls.Add(Me.Ll)
        Me.Controls.Add(Me.Lszh)
        Me.Controls.Add(Me.Lpsx)
        Me.Controls.Add(Me.Lyl)
        Me.Controls.Add(Me.Lxl)
        Me.Controls.Add(Me.BtnToUCCNC)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "PluginForm"
        Me.Text = "EvteZa -"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vpsx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vpsy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Vpsx As System.Windows.Forms.NumericUpDown
    Friend WithEvents Ll As System.Windows.Forms.Label
    Friend WithEvents Lpsx As System.Windows.Forms.Label
    Friend WithEvents Lyl As System.Windows.Forms.Label
    Friend WithEvents Lxl As System.Windows.Forms.Label
    Friend WithEvents BtnToUCCNC As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Ltp As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Lszh As System.Windows.Forms.Label
    Friend WithEvents Vpsy As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lpsy As System.Windows.Forms.Label
    Friend WithEvents Vtzh As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Vyp As System.Windows.Forms.TextBox
    Friend WithEvents Vxp As System.Windows.Forms.TextBox
    Friend WithEvents RadioManual As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAuto As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents use As System.Windows.Forms.RadioButton
    Friend WithEvents Create As System.Windows.Forms.RadioButton
    Friend WithEvents None As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents warning As System.Windows.Forms.Label
    Friend WithEvents helpbtn As System.Windows.Forms.Button
    Friend WithEvents BtnSettings As System.Windows.Forms.Button

End Class
