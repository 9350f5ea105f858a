<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogin))
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonLogin = New System.Windows.Forms.Button()
        Me.TextBoxPID = New System.Windows.Forms.TextBox()
        Me.TextBoxCID = New System.Windows.Forms.TextBox()
        Me.TextBoxKEY = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBoxWSToken = New System.Windows.Forms.TextBox()
        Me.ButtonWeb = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TextBoxFname = New System.Windows.Forms.TextBox()
        Me.TextBoxLname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelWS = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.MsgPro = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(169, 84)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(301, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(88, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "เครื่องอ่านบัตร"
        '
        'ButtonLogin
        '
        Me.ButtonLogin.Enabled = False
        Me.ButtonLogin.Location = New System.Drawing.Point(169, 111)
        Me.ButtonLogin.Name = "ButtonLogin"
        Me.ButtonLogin.Size = New System.Drawing.Size(102, 29)
        Me.ButtonLogin.TabIndex = 3
        Me.ButtonLogin.Text = "  Login  "
        Me.ButtonLogin.UseVisualStyleBackColor = True
        '
        'TextBoxPID
        '
        Me.TextBoxPID.Location = New System.Drawing.Point(170, 150)
        Me.TextBoxPID.Name = "TextBoxPID"
        Me.TextBoxPID.ReadOnly = True
        Me.TextBoxPID.Size = New System.Drawing.Size(171, 20)
        Me.TextBoxPID.TabIndex = 6
        Me.TextBoxPID.Visible = False
        '
        'TextBoxCID
        '
        Me.TextBoxCID.Location = New System.Drawing.Point(521, 117)
        Me.TextBoxCID.Name = "TextBoxCID"
        Me.TextBoxCID.ReadOnly = True
        Me.TextBoxCID.Size = New System.Drawing.Size(90, 20)
        Me.TextBoxCID.TabIndex = 7
        Me.TextBoxCID.Visible = False
        '
        'TextBoxKEY
        '
        Me.TextBoxKEY.Location = New System.Drawing.Point(521, 150)
        Me.TextBoxKEY.Name = "TextBoxKEY"
        Me.TextBoxKEY.ReadOnly = True
        Me.TextBoxKEY.Size = New System.Drawing.Size(90, 20)
        Me.TextBoxKEY.TabIndex = 9
        Me.TextBoxKEY.Visible = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(521, 210)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(90, 20)
        Me.TextBox5.TabIndex = 16
        Me.TextBox5.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(521, 181)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(90, 20)
        Me.TextBox4.TabIndex = 14
        Me.TextBox4.Visible = False
        '
        'TextBoxWSToken
        '
        Me.TextBoxWSToken.Location = New System.Drawing.Point(170, 218)
        Me.TextBoxWSToken.Name = "TextBoxWSToken"
        Me.TextBoxWSToken.ReadOnly = True
        Me.TextBoxWSToken.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxWSToken.TabIndex = 18
        Me.TextBoxWSToken.Visible = False
        '
        'ButtonWeb
        '
        Me.ButtonWeb.Location = New System.Drawing.Point(169, 250)
        Me.ButtonWeb.Name = "ButtonWeb"
        Me.ButtonWeb.Size = New System.Drawing.Size(338, 26)
        Me.ButtonWeb.TabIndex = 19
        Me.ButtonWeb.Text = "   เข้าใช้งานระบบโปรแกรม  "
        Me.ButtonWeb.UseVisualStyleBackColor = True
        Me.ButtonWeb.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 302)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(716, 22)
        Me.StatusStrip1.TabIndex = 40
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(12, 17)
        Me.ToolStripStatusLabel1.Text = "-"
        '
        'TextBoxFname
        '
        Me.TextBoxFname.Location = New System.Drawing.Point(170, 181)
        Me.TextBoxFname.Name = "TextBoxFname"
        Me.TextBoxFname.ReadOnly = True
        Me.TextBoxFname.Size = New System.Drawing.Size(128, 20)
        Me.TextBoxFname.TabIndex = 42
        Me.TextBoxFname.Visible = False
        '
        'TextBoxLname
        '
        Me.TextBoxLname.Location = New System.Drawing.Point(357, 181)
        Me.TextBoxLname.Name = "TextBoxLname"
        Me.TextBoxLname.ReadOnly = True
        Me.TextBoxLname.Size = New System.Drawing.Size(150, 20)
        Me.TextBoxLname.TabIndex = 43
        Me.TextBoxLname.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "เลขประจำตัวประชาชน"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(143, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "ชื่อ"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(305, 188)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "นามสกุล"
        Me.Label4.Visible = False
        '
        'LabelWS
        '
        Me.LabelWS.AutoSize = True
        Me.LabelWS.Location = New System.Drawing.Point(20, 225)
        Me.LabelWS.Name = "LabelWS"
        Me.LabelWS.Size = New System.Drawing.Size(143, 13)
        Me.LabelWS.TabIndex = 47
        Me.LabelWS.Text = "รหัสเข้าใช้งาน Web Services"
        Me.LabelWS.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label5.Location = New System.Drawing.Point(99, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(423, 18)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "NHSO Smart Card  Authentication System (mx beta1.0)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(99, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(175, 13)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "สำนักงานหลักประกันสุขภาพแห่งชาติ"
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Location = New System.Drawing.Point(474, 84)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(63, 22)
        Me.ButtonRefresh.TabIndex = 50
        Me.ButtonRefresh.Text = "Refresh"
        Me.ButtonRefresh.UseVisualStyleBackColor = True
        '
        'MsgPro
        '
        Me.MsgPro.AutoSize = True
        Me.MsgPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.MsgPro.ForeColor = System.Drawing.Color.Red
        Me.MsgPro.Location = New System.Drawing.Point(167, 53)
        Me.MsgPro.Name = "MsgPro"
        Me.MsgPro.Size = New System.Drawing.Size(56, 16)
        Me.MsgPro.TabIndex = 51
        Me.MsgPro.Text = "                "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.valvoria.My.Resources.Resources.logo
        Me.PictureBox1.Location = New System.Drawing.Point(11, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(82, 33)
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        '
        'FormLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(716, 324)
        Me.Controls.Add(Me.MsgPro)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LabelWS)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxLname)
        Me.Controls.Add(Me.TextBoxFname)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonWeb)
        Me.Controls.Add(Me.TextBoxWSToken)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBoxKEY)
        Me.Controls.Add(Me.TextBoxCID)
        Me.Controls.Add(Me.TextBoxPID)
        Me.Controls.Add(Me.ButtonLogin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormLogin"
        Me.Text = "FormLogin"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonLogin As Button
    Friend WithEvents TextBoxPID As TextBox
    Friend WithEvents TextBoxCID As TextBox
    Friend WithEvents TextBoxKEY As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBoxWSToken As TextBox
    Friend WithEvents ButtonWeb As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TextBoxFname As TextBox
    Friend WithEvents TextBoxLname As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LabelWS As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ButtonRefresh As Button
    Friend WithEvents MsgPro As Label
End Class
