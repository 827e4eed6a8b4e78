<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picConnecting = New System.Windows.Forms.PictureBox()
        CType(Me.picConnecting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picConnecting
        '
        Me.picConnecting.BackColor = System.Drawing.Color.Transparent
        Me.picConnecting.Image = Global.Radion.My.Resources.Resources.connecting
        Me.picConnecting.Location = New System.Drawing.Point(4, 4)
        Me.picConnecting.Name = "picConnecting"
        Me.picConnecting.Size = New System.Drawing.Size(88, 16)
        Me.picConnecting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picConnecting.TabIndex = 0
        Me.picConnecting.TabStop = False
        '
        'SplashScreen1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Radion.My.Resources.Resources.bgConnecting
        Me.ClientSize = New System.Drawing.Size(96, 24)
        Me.Controls.Add(Me.picConnecting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SplashScreen1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Connecting"
        CType(Me.picConnecting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picConnecting As System.Windows.Forms.PictureBox

End Class
