Partial Public Class FrmHTMLShow
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents brWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents panWebBrowser As System.Windows.Forms.Panel
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHTMLShow))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.brWeb = New System.Windows.Forms.WebBrowser
        Me.panWebBrowser = New System.Windows.Forms.Panel
        Me.panBottom = New System.Windows.Forms.Panel
        Me.panWebBrowser.SuspendLayout()
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(248, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(144, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Print Preview"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 23)
        Me.Label1.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(132, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 24)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Print"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(632, 49)
        Me.Label2.TabIndex = 4
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(436, 12)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Exit"
        '
        'brWeb
        '
        Me.brWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.brWeb.Location = New System.Drawing.Point(0, 0)
        Me.brWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.brWeb.Name = "brWeb"
        Me.brWeb.Size = New System.Drawing.Size(632, 396)
        Me.brWeb.TabIndex = 6
        '
        'panWebBrowser
        '
        Me.panWebBrowser.Controls.Add(Me.brWeb)
        Me.panWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.panWebBrowser.Name = "panWebBrowser"
        Me.panWebBrowser.Padding = New System.Windows.Forms.Padding(0, 0, 0, 50)
        Me.panWebBrowser.Size = New System.Drawing.Size(632, 446)
        Me.panWebBrowser.TabIndex = 7
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.Button2)
        Me.panBottom.Controls.Add(Me.Button3)
        Me.panBottom.Controls.Add(Me.Button1)
        Me.panBottom.Controls.Add(Me.Label2)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 397)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(632, 49)
        Me.panBottom.TabIndex = 8
        '
        'FrmHTMLShow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.panWebBrowser)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "FrmHTMLShow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        Me.panWebBrowser.ResumeLayout(False)
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
