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
        Me.Install = New System.Windows.Forms.Button
        Me.Quit = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PF = New System.Windows.Forms.CheckBox
        Me.SHcheckbox = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Install
        '
        Me.Install.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Install.Location = New System.Drawing.Point(33, 123)
        Me.Install.Name = "Install"
        Me.Install.Size = New System.Drawing.Size(75, 23)
        Me.Install.TabIndex = 1
        Me.Install.Text = "Install"
        Me.Install.UseVisualStyleBackColor = True
        '
        'Quit
        '
        Me.Quit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Quit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Quit.Location = New System.Drawing.Point(172, 123)
        Me.Quit.Name = "Quit"
        Me.Quit.Size = New System.Drawing.Size(75, 23)
        Me.Quit.TabIndex = 0
        Me.Quit.Text = "Exit"
        Me.Quit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(60, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 26)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Insert a Flash Drive in any USB port and then" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "click the ""Install""  button."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.UnHide
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(41, 42)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'PF
        '
        Me.PF.AutoSize = True
        Me.PF.Checked = True
        Me.PF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PF.Location = New System.Drawing.Point(33, 73)
        Me.PF.Name = "PF"
        Me.PF.Size = New System.Drawing.Size(123, 17)
        Me.PF.TabIndex = 4
        Me.PF.Text = "Add to Program Files"
        Me.PF.UseVisualStyleBackColor = True
        '
        'SHcheckbox
        '
        Me.SHcheckbox.AutoSize = True
        Me.SHcheckbox.Location = New System.Drawing.Point(33, 97)
        Me.SHcheckbox.Name = "SHcheckbox"
        Me.SHcheckbox.Size = New System.Drawing.Size(143, 17)
        Me.SHcheckbox.TabIndex = 5
        Me.SHcheckbox.Text = "Create Desktop Shortcut"
        Me.SHcheckbox.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Quit
        Me.ClientSize = New System.Drawing.Size(292, 158)
        Me.ControlBox = False
        Me.Controls.Add(Me.SHcheckbox)
        Me.Controls.Add(Me.PF)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Quit)
        Me.Controls.Add(Me.Install)
        Me.Name = "Form1"
        Me.Text = "Hidden Files Viewer Installer"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Install As System.Windows.Forms.Button
    Friend WithEvents Quit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PF As System.Windows.Forms.CheckBox
    Friend WithEvents SHcheckbox As System.Windows.Forms.CheckBox

End Class
