<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BCImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BCImport))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.password = New System.Windows.Forms.TextBox
        Me.username = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.downloadProgress = New System.Windows.Forms.ProgressBar
        Me.kbDownloaded = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.password)
        Me.GroupBox1.Controls.Add(Me.username)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(267, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Credentials"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Password"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Username"
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(68, 47)
        Me.password.Name = "password"
        Me.password.Size = New System.Drawing.Size(193, 20)
        Me.password.TabIndex = 1
        Me.password.UseSystemPasswordChar = True
        '
        'username
        '
        Me.username.Location = New System.Drawing.Point(67, 20)
        Me.username.Name = "username"
        Me.username.Size = New System.Drawing.Size(194, 20)
        Me.username.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(205, 103)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Import"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'downloadProgress
        '
        Me.downloadProgress.Location = New System.Drawing.Point(12, 103)
        Me.downloadProgress.Name = "downloadProgress"
        Me.downloadProgress.Size = New System.Drawing.Size(186, 23)
        Me.downloadProgress.TabIndex = 2
        '
        'kbDownloaded
        '
        Me.kbDownloaded.Location = New System.Drawing.Point(12, 103)
        Me.kbDownloaded.Name = "kbDownloaded"
        Me.kbDownloaded.ReadOnly = True
        Me.kbDownloaded.Size = New System.Drawing.Size(186, 20)
        Me.kbDownloaded.TabIndex = 3
        Me.kbDownloaded.Visible = False
        '
        'BCImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 138)
        Me.Controls.Add(Me.kbDownloaded)
        Me.Controls.Add(Me.downloadProgress)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BCImport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Import Bad Company Map"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents password As System.Windows.Forms.TextBox
    Friend WithEvents username As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents downloadProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents kbDownloaded As System.Windows.Forms.TextBox
End Class
