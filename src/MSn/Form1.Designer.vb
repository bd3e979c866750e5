Namespace MSn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fileTYPE = New System.Windows.Forms.ComboBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.INT250 = New System.Windows.Forms.Button()
        Me.INT1000 = New System.Windows.Forms.Button()
        Me.INT500 = New System.Windows.Forms.Button()
        Me.INT10 = New System.Windows.Forms.Button()
        Me.INT100 = New System.Windows.Forms.Button()
        Me.INT50 = New System.Windows.Forms.Button()
        Me.FileNUM = New System.Windows.Forms.TextBox()
        Me.fileDIR = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.STP = New System.Windows.Forms.Button()
        Me.REC = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.RECscreen = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DarkCyan
        Me.Label7.Location = New System.Drawing.Point(417, 12)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(203, 20)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "කොටස්  Rate  එක තෝරන්න "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkCyan
        Me.Label6.Location = New System.Drawing.Point(450, 335)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "කොටස් Rate"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkCyan
        Me.Label5.Location = New System.Drawing.Point(16, 271)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 25)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "Save වෙන විදිහ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkCyan
        Me.Label4.Location = New System.Drawing.Point(14, 137)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 24)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "කොටස් ගනන"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label3.Location = New System.Drawing.Point(16, 12)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "සුරකින තෑන"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(432, 400)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 32)
        Me.Button1.TabIndex = 36
        Me.Button1.Text = "බලන්න"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(496, 291)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 18)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "I/O"
        '
        'fileTYPE
        '
        Me.fileTYPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fileTYPE.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.fileTYPE.FormattingEnabled = True
        Me.fileTYPE.Items.AddRange(New Object() {".BMP", ".JPG", ".GIF"})
        Me.fileTYPE.Location = New System.Drawing.Point(22, 324)
        Me.fileTYPE.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fileTYPE.Name = "fileTYPE"
        Me.fileTYPE.Size = New System.Drawing.Size(348, 21)
        Me.fileTYPE.TabIndex = 38
        Me.fileTYPE.Text = ".BMP"
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(454, 177)
        Me.Button9.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(267, 32)
        Me.Button9.TabIndex = 34
        Me.Button9.Text = "video පෙන්නන"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(454, 234)
        Me.Button10.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(267, 32)
        Me.Button10.TabIndex = 35
        Me.Button10.Text = "Video පෙන්නන එපා"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.Label1.Location = New System.Drawing.Point(624, 335)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "1 F/S"
        '
        'INT250
        '
        Me.INT250.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT250.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT250.Location = New System.Drawing.Point(642, 57)
        Me.INT250.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT250.Name = "INT250"
        Me.INT250.Size = New System.Drawing.Size(80, 32)
        Me.INT250.TabIndex = 31
        Me.INT250.Text = "4"
        Me.INT250.UseVisualStyleBackColor = False
        '
        'INT1000
        '
        Me.INT1000.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT1000.Location = New System.Drawing.Point(465, 57)
        Me.INT1000.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT1000.Name = "INT1000"
        Me.INT1000.Size = New System.Drawing.Size(80, 32)
        Me.INT1000.TabIndex = 33
        Me.INT1000.Text = "1"
        Me.INT1000.UseVisualStyleBackColor = False
        '
        'INT500
        '
        Me.INT500.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT500.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT500.Location = New System.Drawing.Point(554, 57)
        Me.INT500.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT500.Name = "INT500"
        Me.INT500.Size = New System.Drawing.Size(80, 32)
        Me.INT500.TabIndex = 32
        Me.INT500.Text = "2"
        Me.INT500.UseVisualStyleBackColor = False
        '
        'INT10
        '
        Me.INT10.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT10.Location = New System.Drawing.Point(642, 112)
        Me.INT10.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT10.Name = "INT10"
        Me.INT10.Size = New System.Drawing.Size(80, 32)
        Me.INT10.TabIndex = 26
        Me.INT10.Text = "100"
        Me.INT10.UseVisualStyleBackColor = False
        '
        'INT100
        '
        Me.INT100.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT100.Location = New System.Drawing.Point(465, 112)
        Me.INT100.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT100.Name = "INT100"
        Me.INT100.Size = New System.Drawing.Size(80, 32)
        Me.INT100.TabIndex = 30
        Me.INT100.Text = "10"
        Me.INT100.UseVisualStyleBackColor = False
        '
        'INT50
        '
        Me.INT50.BackColor = System.Drawing.Color.LightSkyBlue
        Me.INT50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.INT50.Location = New System.Drawing.Point(554, 112)
        Me.INT50.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.INT50.Name = "INT50"
        Me.INT50.Size = New System.Drawing.Size(80, 32)
        Me.INT50.TabIndex = 28
        Me.INT50.Text = "20"
        Me.INT50.UseVisualStyleBackColor = False
        '
        'FileNUM
        '
        Me.FileNUM.Enabled = False
        Me.FileNUM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNUM.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.FileNUM.Location = New System.Drawing.Point(18, 180)
        Me.FileNUM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.FileNUM.Name = "FileNUM"
        Me.FileNUM.Size = New System.Drawing.Size(348, 20)
        Me.FileNUM.TabIndex = 29
        Me.FileNUM.Text = "0"
        Me.FileNUM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'fileDIR
        '
        Me.fileDIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fileDIR.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.fileDIR.Location = New System.Drawing.Point(18, 60)
        Me.fileDIR.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fileDIR.Name = "fileDIR"
        Me.fileDIR.Size = New System.Drawing.Size(348, 20)
        Me.fileDIR.TabIndex = 27
        Me.fileDIR.Text = "C:\belvirel\OBDAREN2"
        Me.fileDIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(465, 289)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 24
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'STP
        '
        Me.STP.BackColor = System.Drawing.Color.LightSkyBlue
        Me.STP.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.STP.Location = New System.Drawing.Point(242, 400)
        Me.STP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.STP.Name = "STP"
        Me.STP.Size = New System.Drawing.Size(112, 32)
        Me.STP.TabIndex = 25
        Me.STP.Text = "නවත්තන්න"
        Me.STP.UseVisualStyleBackColor = False
        '
        'REC
        '
        Me.REC.BackColor = System.Drawing.Color.LightSkyBlue
        Me.REC.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.REC.Location = New System.Drawing.Point(18, 400)
        Me.REC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.REC.Name = "REC"
        Me.REC.Size = New System.Drawing.Size(130, 32)
        Me.REC.TabIndex = 23
        Me.REC.Text = "පටන්ගන්න"
        Me.REC.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(616, 400)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(105, 32)
        Me.Button2.TabIndex = 45
        Me.Button2.Text = "හන්ගන්න"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'RECscreen
        '
        Me.RECscreen.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(730, 443)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.fileTYPE)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.INT250)
        Me.Controls.Add(Me.INT1000)
        Me.Controls.Add(Me.INT500)
        Me.Controls.Add(Me.INT10)
        Me.Controls.Add(Me.INT100)
        Me.Controls.Add(Me.INT50)
        Me.Controls.Add(Me.FileNUM)
        Me.Controls.Add(Me.fileDIR)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.STP)
        Me.Controls.Add(Me.REC)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Form1"
        Me.Text = "එම් සී ආර් ජනෙල් පටිගට කිරීමේ යන්ත්‍රය"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents fileTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents INT250 As System.Windows.Forms.Button
    Friend WithEvents INT1000 As System.Windows.Forms.Button
    Friend WithEvents INT500 As System.Windows.Forms.Button
    Friend WithEvents INT10 As System.Windows.Forms.Button
    Friend WithEvents INT100 As System.Windows.Forms.Button
    Friend WithEvents INT50 As System.Windows.Forms.Button
    Friend WithEvents FileNUM As System.Windows.Forms.TextBox
    Friend WithEvents fileDIR As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents STP As System.Windows.Forms.Button
    Friend WithEvents REC As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents RECscreen As System.Windows.Forms.Timer

End Class
End Namespace
