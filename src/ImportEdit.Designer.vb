<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportEdit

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
        Me.Label1 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.RichTextBox6 = New System.Windows.Forms.RichTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.RichTextBox7 = New System.Windows.Forms.RichTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.RichTextBox8 = New System.Windows.Forms.RichTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Question:"
        Me.Label1.Name = "Label1"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(120, 12)
        Me.RichTextBox1.Size = New System.Drawing.Size(450, 50)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.Name = "RichTextBox1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 73)
        Me.Label2.Size = New System.Drawing.Size(100, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Answer 1:"
        Me.Label2.Name = "Label2"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Location = New System.Drawing.Point(120, 70)
        Me.RichTextBox2.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox2.TabIndex = 3
        Me.RichTextBox2.Text = ""
        Me.RichTextBox2.Name = "RichTextBox2"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 109)
        Me.Label3.Size = New System.Drawing.Size(100, 18)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Answer 2:"
        Me.Label3.Name = "Label3"
        '
        'RichTextBox3
        '
        Me.RichTextBox3.Location = New System.Drawing.Point(120, 106)
        Me.RichTextBox3.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox3.TabIndex = 5
        Me.RichTextBox3.Text = ""
        Me.RichTextBox3.Name = "RichTextBox3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 145)
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Answer 3:"
        Me.Label4.Name = "Label4"
        '
        'RichTextBox4
        '
        Me.RichTextBox4.Location = New System.Drawing.Point(120, 142)
        Me.RichTextBox4.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox4.TabIndex = 7
        Me.RichTextBox4.Text = ""
        Me.RichTextBox4.Name = "RichTextBox4"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 181)
        Me.Label5.Size = New System.Drawing.Size(100, 18)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Answer 4:"
        Me.Label5.Name = "Label5"
        '
        'RichTextBox5
        '
        Me.RichTextBox5.Location = New System.Drawing.Point(120, 178)
        Me.RichTextBox5.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox5.TabIndex = 9
        Me.RichTextBox5.Text = ""
        Me.RichTextBox5.Name = "RichTextBox5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 217)
        Me.Label6.Size = New System.Drawing.Size(100, 18)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Answer 5:"
        Me.Label6.Name = "Label6"
        '
        'RichTextBox6
        '
        Me.RichTextBox6.Location = New System.Drawing.Point(120, 214)
        Me.RichTextBox6.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox6.TabIndex = 11
        Me.RichTextBox6.Text = ""
        Me.RichTextBox6.Name = "RichTextBox6"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 253)
        Me.Label7.Size = New System.Drawing.Size(100, 18)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Answer 6:"
        Me.Label7.Name = "Label7"
        '
        'RichTextBox7
        '
        Me.RichTextBox7.Location = New System.Drawing.Point(120, 250)
        Me.RichTextBox7.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox7.TabIndex = 13
        Me.RichTextBox7.Text = ""
        Me.RichTextBox7.Name = "RichTextBox7"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 289)
        Me.Label8.Size = New System.Drawing.Size(100, 18)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Answer 7:"
        Me.Label8.Name = "Label8"
        '
        'RichTextBox8
        '
        Me.RichTextBox8.Location = New System.Drawing.Point(120, 286)
        Me.RichTextBox8.Size = New System.Drawing.Size(450, 30)
        Me.RichTextBox8.TabIndex = 15
        Me.RichTextBox8.Text = ""
        Me.RichTextBox8.Name = "RichTextBox8"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 325)
        Me.Label9.Size = New System.Drawing.Size(100, 18)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Correct answer:"
        Me.Label9.Name = "Label9"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(120, 322)
        Me.TextBox1.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.TabIndex = 17
        Me.TextBox1.Name = "TextBox1"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(120, 360)
        Me.Button3.Size = New System.Drawing.Size(130, 25)
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "Remove question"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Name = "Button3"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(370, 360)
        Me.Button1.Size = New System.Drawing.Size(95, 25)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(475, 360)
        Me.Button2.Size = New System.Drawing.Size(95, 25)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Name = "Button2"
        '
        'ImportEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(584, 398)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit question"
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.RichTextBox8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.RichTextBox7)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.RichTextBox6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.RichTextBox5)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RichTextBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.RichTextBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RichTextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ImportEdit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox5 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox6 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox7 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox8 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
