<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MELSALINQuizMaker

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
        Me.lsv = New System.Windows.Forms.ListView
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnSelected = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Size = New System.Drawing.Size(560, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The questions of this quiz. Questions added from another quiz file are put at the end."
        Me.Label1.Name = "Label1"
        '
        'lsv
        '
        Me.lsv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsv.Location = New System.Drawing.Point(12, 34)
        Me.lsv.MultiSelect = False
        Me.lsv.Size = New System.Drawing.Size(560, 300)
        Me.lsv.TabIndex = 1
        Me.lsv.Name = "lsv"
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Location = New System.Drawing.Point(12, 344)
        Me.btnImport.Size = New System.Drawing.Size(250, 25)
        Me.btnImport.TabIndex = 2
        Me.btnImport.Text = "Add the questions of another quiz file..."
        Me.btnImport.UseVisualStyleBackColor = True
        Me.btnImport.Name = "btnImport"
        '
        'btnSelected
        '
        Me.btnSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelected.Location = New System.Drawing.Point(372, 344)
        Me.btnSelected.Size = New System.Drawing.Size(95, 25)
        Me.btnSelected.TabIndex = 3
        Me.btnSelected.Text = "Continue"
        Me.btnSelected.UseVisualStyleBackColor = True
        Me.btnSelected.Name = "btnSelected"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(477, 344)
        Me.btnCancel.Size = New System.Drawing.Size(95, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Name = "btnCancel"
        '
        'MELSALINQuizMaker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(584, 381)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MC Exam Maker"
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSelected)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.lsv)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MELSALINQuizMaker"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lsv As System.Windows.Forms.ListView
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnSelected As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
