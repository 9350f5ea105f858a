<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6000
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxKeyName = New System.Windows.Forms.TextBox()
        Me.TextBoxUrlEncode = New System.Windows.Forms.TextBox()
        Me.ButtonSend6000 = New System.Windows.Forms.Button()
        Me.TextBoxOutPut = New System.Windows.Forms.TextBox()
        Me.Value = New System.Windows.Forms.Label()
        Me.TextBoxValue = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonAddInput = New System.Windows.Forms.Button()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxServices = New System.Windows.Forms.ComboBox()
        Me.TextBoxShowKeyName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonShowKey = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label1.Location = New System.Drawing.Point(111, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(354, 50)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ตัวอย่างการค้นหา ข้อมูล บน Linkage ด้วย" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ActionCode 6000"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 180)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "KeyName"
        '
        'TextBoxKeyName
        '
        Me.TextBoxKeyName.Location = New System.Drawing.Point(73, 177)
        Me.TextBoxKeyName.Name = "TextBoxKeyName"
        Me.TextBoxKeyName.Size = New System.Drawing.Size(106, 20)
        Me.TextBoxKeyName.TabIndex = 5
        '
        'TextBoxUrlEncode
        '
        Me.TextBoxUrlEncode.Location = New System.Drawing.Point(131, 205)
        Me.TextBoxUrlEncode.Multiline = True
        Me.TextBoxUrlEncode.Name = "TextBoxUrlEncode"
        Me.TextBoxUrlEncode.ReadOnly = True
        Me.TextBoxUrlEncode.Size = New System.Drawing.Size(383, 20)
        Me.TextBoxUrlEncode.TabIndex = 7
        '
        'ButtonSend6000
        '
        Me.ButtonSend6000.Location = New System.Drawing.Point(12, 234)
        Me.ButtonSend6000.Name = "ButtonSend6000"
        Me.ButtonSend6000.Size = New System.Drawing.Size(55, 23)
        Me.ButtonSend6000.TabIndex = 9
        Me.ButtonSend6000.Text = "ส่ง 6000"
        Me.ButtonSend6000.UseVisualStyleBackColor = True
        '
        'TextBoxOutPut
        '
        Me.TextBoxOutPut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOutPut.Location = New System.Drawing.Point(73, 234)
        Me.TextBoxOutPut.Multiline = True
        Me.TextBoxOutPut.Name = "TextBoxOutPut"
        Me.TextBoxOutPut.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxOutPut.Size = New System.Drawing.Size(499, 204)
        Me.TextBoxOutPut.TabIndex = 7
        '
        'Value
        '
        Me.Value.AutoSize = True
        Me.Value.Location = New System.Drawing.Point(186, 180)
        Me.Value.Name = "Value"
        Me.Value.Size = New System.Drawing.Size(34, 13)
        Me.Value.TabIndex = 11
        Me.Value.Text = "Value"
        '
        'TextBoxValue
        '
        Me.TextBoxValue.Location = New System.Drawing.Point(226, 177)
        Me.TextBoxValue.Name = "TextBoxValue"
        Me.TextBoxValue.Size = New System.Drawing.Size(121, 20)
        Me.TextBoxValue.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "INPUT (URL Encode)"
        '
        'ButtonAddInput
        '
        Me.ButtonAddInput.Location = New System.Drawing.Point(353, 176)
        Me.ButtonAddInput.Name = "ButtonAddInput"
        Me.ButtonAddInput.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAddInput.TabIndex = 7
        Me.ButtonAddInput.Text = "Add Input"
        Me.ButtonAddInput.UseVisualStyleBackColor = True
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(520, 203)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(52, 23)
        Me.ButtonClear.TabIndex = 15
        Me.ButtonClear.Text = "Clear"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "เลือก Servie"
        '
        'ComboBoxServices
        '
        Me.ComboBoxServices.FormattingEnabled = True
        Me.ComboBoxServices.Items.AddRange(New Object() {"[00023 01 042] ข้อมูลทะเบียนราษฎร (ค้นหาด้วยชื่อตัว-ชื่อสกุล)", "[00023 01 043] บัตรประจำตัวประชาชน (ค้นหาด้วยหมายเลขคำขอมีบัตร) ", "[00023 01 007] ทะเบียนบ้าน (รายการคนในบ้าน)"})
        Me.ComboBoxServices.Location = New System.Drawing.Point(73, 63)
        Me.ComboBoxServices.Name = "ComboBoxServices"
        Me.ComboBoxServices.Size = New System.Drawing.Size(499, 21)
        Me.ComboBoxServices.TabIndex = 18
        '
        'TextBoxShowKeyName
        '
        Me.TextBoxShowKeyName.Location = New System.Drawing.Point(73, 90)
        Me.TextBoxShowKeyName.Multiline = True
        Me.TextBoxShowKeyName.Name = "TextBoxShowKeyName"
        Me.TextBoxShowKeyName.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxShowKeyName.Size = New System.Drawing.Size(499, 81)
        Me.TextBoxShowKeyName.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 93)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 26)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "ตัวเลือก " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "KeyName"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ButtonShowKey
        '
        Me.ButtonShowKey.Location = New System.Drawing.Point(12, 146)
        Me.ButtonShowKey.Name = "ButtonShowKey"
        Me.ButtonShowKey.Size = New System.Drawing.Size(55, 23)
        Me.ButtonShowKey.TabIndex = 21
        Me.ButtonShowKey.Text = "KeyName"
        Me.ButtonShowKey.UseVisualStyleBackColor = True
        '
        'Form6000
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 450)
        Me.Controls.Add(Me.ButtonShowKey)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxShowKeyName)
        Me.Controls.Add(Me.ComboBoxServices)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ButtonClear)
        Me.Controls.Add(Me.ButtonAddInput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxValue)
        Me.Controls.Add(Me.Value)
        Me.Controls.Add(Me.TextBoxOutPut)
        Me.Controls.Add(Me.ButtonSend6000)
        Me.Controls.Add(Me.TextBoxUrlEncode)
        Me.Controls.Add(Me.TextBoxKeyName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form6000"
        Me.Text = "ActionCode 6000"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBoxKeyName As TextBox
    Friend WithEvents TextBoxUrlEncode As TextBox
    Friend WithEvents ButtonSend6000 As Button
    Friend WithEvents TextBoxOutPut As TextBox
    Friend WithEvents Value As Label
    Friend WithEvents TextBoxValue As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ButtonAddInput As Button
    Friend WithEvents ButtonClear As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBoxServices As ComboBox
    Friend WithEvents TextBoxShowKeyName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ButtonShowKey As Button
End Class
