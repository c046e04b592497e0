<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMailSubmit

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
        Me.Label5 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 12)
        Me.Label5.Size = New System.Drawing.Size(420, 18)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "How should the quiz send the participant's results?"
        Me.Label5.Name = "Label5"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(24, 36)
        Me.RadioButton1.Size = New System.Drawing.Size(400, 20)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = "Do not submit the results"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(24, 58)
        Me.RadioButton2.Size = New System.Drawing.Size(400, 20)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Send the results by e-mail"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Name = "RadioButton2"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(24, 80)
        Me.RadioButton3.Size = New System.Drawing.Size(400, 20)
        Me.RadioButton3.TabIndex = 3
        Me.RadioButton3.Text = "Send the results via a CGI mail program"
        Me.RadioButton3.UseVisualStyleBackColor = True
        Me.RadioButton3.Name = "RadioButton3"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(24, 102)
        Me.RadioButton4.Size = New System.Drawing.Size(400, 20)
        Me.RadioButton4.TabIndex = 4
        Me.RadioButton4.Text = "Send the results to the QRM database"
        Me.RadioButton4.UseVisualStyleBackColor = True
        Me.RadioButton4.Name = "RadioButton4"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(24, 124)
        Me.RadioButton5.Size = New System.Drawing.Size(400, 20)
        Me.RadioButton5.TabIndex = 5
        Me.RadioButton5.Text = "Send the results to QRM on a local host"
        Me.RadioButton5.UseVisualStyleBackColor = True
        Me.RadioButton5.Name = "RadioButton5"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 163)
        Me.Label1.Size = New System.Drawing.Size(150, 18)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "E-mail address:"
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(170, 160)
        Me.TextBox1.Size = New System.Drawing.Size(265, 20)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Name = "TextBox1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 193)
        Me.Label2.Size = New System.Drawing.Size(150, 18)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "CGI mail program location:"
        Me.Label2.Name = "Label2"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(170, 190)
        Me.TextBox2.Size = New System.Drawing.Size(265, 20)
        Me.TextBox2.TabIndex = 9
        Me.TextBox2.Name = "TextBox2"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 223)
        Me.Label3.Size = New System.Drawing.Size(150, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "QRM user name:"
        Me.Label3.Name = "Label3"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(170, 220)
        Me.TextBox3.Size = New System.Drawing.Size(265, 20)
        Me.TextBox3.TabIndex = 11
        Me.TextBox3.Name = "TextBox3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 253)
        Me.Label4.Size = New System.Drawing.Size(150, 18)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Local host location:"
        Me.Label4.Name = "Label4"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(170, 250)
        Me.TextBox4.Size = New System.Drawing.Size(265, 20)
        Me.TextBox4.TabIndex = 13
        Me.TextBox4.Name = "TextBox4"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(170, 285)
        Me.Button1.Size = New System.Drawing.Size(95, 25)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(275, 285)
        Me.Button2.Size = New System.Drawing.Size(95, 25)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Name = "Button2"
        '
        'FrmMailSubmit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(450, 325)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Submit Quiz Results"
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label5)
        Me.Name = "FrmMailSubmit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
