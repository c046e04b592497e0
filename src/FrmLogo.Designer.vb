<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogo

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.RadioButton11 = New System.Windows.Forms.RadioButton
        Me.RadioButton12 = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.RadioButton13 = New System.Windows.Forms.RadioButton
        Me.RadioButton14 = New System.Windows.Forms.RadioButton
        Me.RadioButton15 = New System.Windows.Forms.RadioButton
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.RadioButton16 = New System.Windows.Forms.RadioButton
        Me.RadioButton17 = New System.Windows.Forms.RadioButton
        Me.RadioButton18 = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.RadioButton19 = New System.Windows.Forms.RadioButton
        Me.RadioButton20 = New System.Windows.Forms.RadioButton
        Me.RadioButton21 = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 10)
        Me.Label3.Size = New System.Drawing.Size(560, 34)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Please decide what you would like to know about the test candidate."
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 58)
        Me.Label1.Size = New System.Drawing.Size(130, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Heading:"
        Me.Label1.Name = "Label1"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(150, 55)
        Me.TextBox8.Size = New System.Drawing.Size(170, 20)
        Me.TextBox8.TabIndex = 2
        Me.TextBox8.Name = "TextBox8"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(150, 88)
        Me.Label2.Size = New System.Drawing.Size(170, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Caption"
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(330, 88)
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Required"
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(410, 88)
        Me.Label5.Size = New System.Drawing.Size(80, 18)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Optional"
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(490, 88)
        Me.Label6.Size = New System.Drawing.Size(80, 18)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Not asked"
        Me.Label6.Name = "Label6"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 113)
        Me.Label10.Size = New System.Drawing.Size(130, 18)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Name"
        Me.Label10.Name = "Label10"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(150, 110)
        Me.TextBox1.Size = New System.Drawing.Size(170, 20)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Name = "TextBox1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadioButton3)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Location = New System.Drawing.Point(330, 108)
        Me.Panel1.Size = New System.Drawing.Size(240, 24)
        Me.Panel1.TabIndex = 9
        Me.Panel1.Name = "Panel1"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton1.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton2.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Name = "RadioButton2"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton3.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.UseVisualStyleBackColor = True
        Me.RadioButton3.Name = "RadioButton3"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 141)
        Me.Label11.Size = New System.Drawing.Size(130, 18)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Company"
        Me.Label11.Name = "Label11"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(150, 138)
        Me.TextBox2.Size = New System.Drawing.Size(170, 20)
        Me.TextBox2.TabIndex = 11
        Me.TextBox2.Name = "TextBox2"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton6)
        Me.Panel2.Controls.Add(Me.RadioButton5)
        Me.Panel2.Controls.Add(Me.RadioButton4)
        Me.Panel2.Location = New System.Drawing.Point(330, 136)
        Me.Panel2.Size = New System.Drawing.Size(240, 24)
        Me.Panel2.TabIndex = 12
        Me.Panel2.Name = "Panel2"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton4.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.UseVisualStyleBackColor = True
        Me.RadioButton4.Name = "RadioButton4"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton5.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton5.TabIndex = 1
        Me.RadioButton5.UseVisualStyleBackColor = True
        Me.RadioButton5.Name = "RadioButton5"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton6.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton6.TabIndex = 2
        Me.RadioButton6.UseVisualStyleBackColor = True
        Me.RadioButton6.Name = "RadioButton6"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 169)
        Me.Label12.Size = New System.Drawing.Size(130, 18)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Department"
        Me.Label12.Name = "Label12"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(150, 166)
        Me.TextBox3.Size = New System.Drawing.Size(170, 20)
        Me.TextBox3.TabIndex = 14
        Me.TextBox3.Name = "TextBox3"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton9)
        Me.Panel3.Controls.Add(Me.RadioButton8)
        Me.Panel3.Controls.Add(Me.RadioButton7)
        Me.Panel3.Location = New System.Drawing.Point(330, 164)
        Me.Panel3.Size = New System.Drawing.Size(240, 24)
        Me.Panel3.TabIndex = 15
        Me.Panel3.Name = "Panel3"
        '
        'RadioButton7
        '
        Me.RadioButton7.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton7.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton7.TabIndex = 0
        Me.RadioButton7.UseVisualStyleBackColor = True
        Me.RadioButton7.Name = "RadioButton7"
        '
        'RadioButton8
        '
        Me.RadioButton8.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton8.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton8.TabIndex = 1
        Me.RadioButton8.UseVisualStyleBackColor = True
        Me.RadioButton8.Name = "RadioButton8"
        '
        'RadioButton9
        '
        Me.RadioButton9.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton9.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton9.TabIndex = 2
        Me.RadioButton9.UseVisualStyleBackColor = True
        Me.RadioButton9.Name = "RadioButton9"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 197)
        Me.Label13.Size = New System.Drawing.Size(130, 18)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Job title"
        Me.Label13.Name = "Label13"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(150, 194)
        Me.TextBox4.Size = New System.Drawing.Size(170, 20)
        Me.TextBox4.TabIndex = 17
        Me.TextBox4.Name = "TextBox4"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.RadioButton12)
        Me.Panel4.Controls.Add(Me.RadioButton11)
        Me.Panel4.Controls.Add(Me.RadioButton10)
        Me.Panel4.Location = New System.Drawing.Point(330, 192)
        Me.Panel4.Size = New System.Drawing.Size(240, 24)
        Me.Panel4.TabIndex = 18
        Me.Panel4.Name = "Panel4"
        '
        'RadioButton10
        '
        Me.RadioButton10.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton10.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton10.TabIndex = 0
        Me.RadioButton10.UseVisualStyleBackColor = True
        Me.RadioButton10.Name = "RadioButton10"
        '
        'RadioButton11
        '
        Me.RadioButton11.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton11.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton11.TabIndex = 1
        Me.RadioButton11.UseVisualStyleBackColor = True
        Me.RadioButton11.Name = "RadioButton11"
        '
        'RadioButton12
        '
        Me.RadioButton12.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton12.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton12.TabIndex = 2
        Me.RadioButton12.UseVisualStyleBackColor = True
        Me.RadioButton12.Name = "RadioButton12"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 225)
        Me.Label14.Size = New System.Drawing.Size(130, 18)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "E-mail"
        Me.Label14.Name = "Label14"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(150, 222)
        Me.TextBox5.Size = New System.Drawing.Size(170, 20)
        Me.TextBox5.TabIndex = 20
        Me.TextBox5.Name = "TextBox5"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.RadioButton15)
        Me.Panel5.Controls.Add(Me.RadioButton14)
        Me.Panel5.Controls.Add(Me.RadioButton13)
        Me.Panel5.Location = New System.Drawing.Point(330, 220)
        Me.Panel5.Size = New System.Drawing.Size(240, 24)
        Me.Panel5.TabIndex = 21
        Me.Panel5.Name = "Panel5"
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton13.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton13.TabIndex = 0
        Me.RadioButton13.UseVisualStyleBackColor = True
        Me.RadioButton13.Name = "RadioButton13"
        '
        'RadioButton14
        '
        Me.RadioButton14.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton14.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton14.TabIndex = 1
        Me.RadioButton14.UseVisualStyleBackColor = True
        Me.RadioButton14.Name = "RadioButton14"
        '
        'RadioButton15
        '
        Me.RadioButton15.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton15.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton15.TabIndex = 2
        Me.RadioButton15.UseVisualStyleBackColor = True
        Me.RadioButton15.Name = "RadioButton15"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 253)
        Me.Label15.Size = New System.Drawing.Size(130, 18)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Address"
        Me.Label15.Name = "Label15"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(150, 250)
        Me.TextBox6.Size = New System.Drawing.Size(170, 20)
        Me.TextBox6.TabIndex = 23
        Me.TextBox6.Name = "TextBox6"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.RadioButton18)
        Me.Panel6.Controls.Add(Me.RadioButton17)
        Me.Panel6.Controls.Add(Me.RadioButton16)
        Me.Panel6.Location = New System.Drawing.Point(330, 248)
        Me.Panel6.Size = New System.Drawing.Size(240, 24)
        Me.Panel6.TabIndex = 24
        Me.Panel6.Name = "Panel6"
        '
        'RadioButton16
        '
        Me.RadioButton16.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton16.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton16.TabIndex = 0
        Me.RadioButton16.UseVisualStyleBackColor = True
        Me.RadioButton16.Name = "RadioButton16"
        '
        'RadioButton17
        '
        Me.RadioButton17.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton17.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton17.TabIndex = 1
        Me.RadioButton17.UseVisualStyleBackColor = True
        Me.RadioButton17.Name = "RadioButton17"
        '
        'RadioButton18
        '
        Me.RadioButton18.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton18.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton18.TabIndex = 2
        Me.RadioButton18.UseVisualStyleBackColor = True
        Me.RadioButton18.Name = "RadioButton18"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(12, 281)
        Me.Label16.Size = New System.Drawing.Size(130, 18)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Age"
        Me.Label16.Name = "Label16"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(150, 278)
        Me.TextBox7.Size = New System.Drawing.Size(170, 20)
        Me.TextBox7.TabIndex = 26
        Me.TextBox7.Name = "TextBox7"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.RadioButton21)
        Me.Panel7.Controls.Add(Me.RadioButton20)
        Me.Panel7.Controls.Add(Me.RadioButton19)
        Me.Panel7.Location = New System.Drawing.Point(330, 276)
        Me.Panel7.Size = New System.Drawing.Size(240, 24)
        Me.Panel7.TabIndex = 27
        Me.Panel7.Name = "Panel7"
        '
        'RadioButton19
        '
        Me.RadioButton19.Location = New System.Drawing.Point(20, 3)
        Me.RadioButton19.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton19.TabIndex = 0
        Me.RadioButton19.UseVisualStyleBackColor = True
        Me.RadioButton19.Name = "RadioButton19"
        '
        'RadioButton20
        '
        Me.RadioButton20.Location = New System.Drawing.Point(100, 3)
        Me.RadioButton20.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton20.TabIndex = 1
        Me.RadioButton20.UseVisualStyleBackColor = True
        Me.RadioButton20.Name = "RadioButton20"
        '
        'RadioButton21
        '
        Me.RadioButton21.Location = New System.Drawing.Point(180, 3)
        Me.RadioButton21.Size = New System.Drawing.Size(20, 18)
        Me.RadioButton21.TabIndex = 2
        Me.RadioButton21.UseVisualStyleBackColor = True
        Me.RadioButton21.Name = "RadioButton21"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(12, 310)
        Me.CheckBox1.Size = New System.Drawing.Size(500, 20)
        Me.CheckBox1.TabIndex = 28
        Me.CheckBox1.Text = "Ask the participant for this information before the test"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Name = "CheckBox1"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(12, 332)
        Me.CheckBox2.Size = New System.Drawing.Size(500, 20)
        Me.CheckBox2.TabIndex = 29
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        Me.CheckBox2.Name = "CheckBox2"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(12, 354)
        Me.CheckBox3.Size = New System.Drawing.Size(500, 20)
        Me.CheckBox3.TabIndex = 30
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = False
        Me.CheckBox3.Name = "CheckBox3"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 380)
        Me.Label9.Size = New System.Drawing.Size(240, 18)
        Me.Label9.TabIndex = 31
        Me.Label9.Visible = False
        Me.Label9.Name = "Label9"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(265, 385)
        Me.Button2.Size = New System.Drawing.Size(95, 25)
        Me.Button2.TabIndex = 32
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        Me.Button2.Name = "Button2"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(370, 385)
        Me.Button3.Size = New System.Drawing.Size(95, 25)
        Me.Button3.TabIndex = 33
        Me.Button3.Text = "OK"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Name = "Button3"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(475, 385)
        Me.Button1.Size = New System.Drawing.Size(95, 25)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        '
        'FrmLogo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.Button3
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(584, 422)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Information Gathered from the Participant"
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Name = "FrmLogo"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton21 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
