<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRadio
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRadio))
        Me.wmPlayer = New AxWMPLib.AxWindowsMediaPlayer()
        Me.lblClose = New System.Windows.Forms.Label()
        Me.lblMinimize = New System.Windows.Forms.Label()
        Me.lblVolD = New System.Windows.Forms.Label()
        Me.lblVolI = New System.Windows.Forms.Label()
        Me.lblOnOff = New System.Windows.Forms.Label()
        Me.lblExpColP = New System.Windows.Forms.Label()
        Me.cmPop = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSkins = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPref = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblVol = New System.Windows.Forms.Label()
        Me.sysTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblBody = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.wmPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmPop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wmPlayer
        '
        Me.wmPlayer.Enabled = True
        Me.wmPlayer.Location = New System.Drawing.Point(2, 0)
        Me.wmPlayer.Name = "wmPlayer"
        Me.wmPlayer.OcxState = CType(resources.GetObject("wmPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wmPlayer.Size = New System.Drawing.Size(33, 24)
        Me.wmPlayer.TabIndex = 0
        Me.wmPlayer.Visible = False
        '
        'lblClose
        '
        Me.lblClose.BackColor = System.Drawing.Color.Transparent
        Me.lblClose.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblClose.Location = New System.Drawing.Point(171, 2)
        Me.lblClose.Margin = New System.Windows.Forms.Padding(0)
        Me.lblClose.Name = "lblClose"
        Me.lblClose.Size = New System.Drawing.Size(13, 12)
        Me.lblClose.TabIndex = 1
        Me.lblClose.Text = " "
        Me.ToolTip1.SetToolTip(Me.lblClose, "Close")
        '
        'lblMinimize
        '
        Me.lblMinimize.BackColor = System.Drawing.Color.Transparent
        Me.lblMinimize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMinimize.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMinimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblMinimize.Location = New System.Drawing.Point(156, 2)
        Me.lblMinimize.Name = "lblMinimize"
        Me.lblMinimize.Size = New System.Drawing.Size(13, 12)
        Me.lblMinimize.TabIndex = 2
        Me.lblMinimize.Text = " "
        Me.ToolTip1.SetToolTip(Me.lblMinimize, "Minimize")
        '
        'lblVolD
        '
        Me.lblVolD.BackColor = System.Drawing.Color.Transparent
        Me.lblVolD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVolD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblVolD.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblVolD.Location = New System.Drawing.Point(163, 104)
        Me.lblVolD.Name = "lblVolD"
        Me.lblVolD.Size = New System.Drawing.Size(15, 12)
        Me.lblVolD.TabIndex = 3
        Me.lblVolD.Text = " "
        Me.ToolTip1.SetToolTip(Me.lblVolD, "Volume Decrease")
        '
        'lblVolI
        '
        Me.lblVolI.BackColor = System.Drawing.Color.Transparent
        Me.lblVolI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVolI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblVolI.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblVolI.Location = New System.Drawing.Point(163, 20)
        Me.lblVolI.Name = "lblVolI"
        Me.lblVolI.Size = New System.Drawing.Size(15, 12)
        Me.lblVolI.TabIndex = 4
        Me.lblVolI.Text = " "
        Me.ToolTip1.SetToolTip(Me.lblVolI, "Volume Increase")
        '
        'lblOnOff
        '
        Me.lblOnOff.BackColor = System.Drawing.Color.Transparent
        Me.lblOnOff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOnOff.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOnOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblOnOff.Location = New System.Drawing.Point(23, 56)
        Me.lblOnOff.Name = "lblOnOff"
        Me.lblOnOff.Size = New System.Drawing.Size(23, 24)
        Me.lblOnOff.TabIndex = 5
        Me.lblOnOff.Text = "   "
        '
        'lblExpColP
        '
        Me.lblExpColP.BackColor = System.Drawing.Color.Transparent
        Me.lblExpColP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExpColP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblExpColP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblExpColP.Location = New System.Drawing.Point(89, 123)
        Me.lblExpColP.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExpColP.Name = "lblExpColP"
        Me.lblExpColP.Size = New System.Drawing.Size(32, 11)
        Me.lblExpColP.TabIndex = 6
        Me.lblExpColP.Text = "            "
        Me.ToolTip1.SetToolTip(Me.lblExpColP, "Channels")
        '
        'cmPop
        '
        Me.cmPop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSkins, Me.mnuPref, Me.mnuHide, Me.menuClose})
        Me.cmPop.Name = "cmPop"
        Me.cmPop.Size = New System.Drawing.Size(183, 92)
        '
        'mnuSkins
        '
        Me.mnuSkins.Name = "mnuSkins"
        Me.mnuSkins.Size = New System.Drawing.Size(182, 22)
        Me.mnuSkins.Text = "Channels"
        '
        'mnuPref
        '
        Me.mnuPref.Name = "mnuPref"
        Me.mnuPref.Size = New System.Drawing.Size(182, 22)
        Me.mnuPref.Text = "Preferences ..."
        '
        'mnuHide
        '
        Me.mnuHide.Name = "mnuHide"
        Me.mnuHide.Size = New System.Drawing.Size(182, 22)
        Me.mnuHide.Text = "Hide to System Tray"
        '
        'menuClose
        '
        Me.menuClose.Name = "menuClose"
        Me.menuClose.Size = New System.Drawing.Size(182, 22)
        Me.menuClose.Text = "Exit"
        '
        'lblVol
        '
        Me.lblVol.BackColor = System.Drawing.Color.Transparent
        Me.lblVol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVol.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblVol.Image = CType(resources.GetObject("lblVol.Image"), System.Drawing.Image)
        Me.lblVol.Location = New System.Drawing.Point(156, 33)
        Me.lblVol.Margin = New System.Windows.Forms.Padding(0)
        Me.lblVol.Name = "lblVol"
        Me.lblVol.Size = New System.Drawing.Size(29, 70)
        Me.lblVol.TabIndex = 8
        Me.lblVol.Text = " "
        '
        'sysTray
        '
        Me.sysTray.ContextMenuStrip = Me.cmPop
        Me.sysTray.Icon = CType(resources.GetObject("sysTray.Icon"), System.Drawing.Icon)
        Me.sysTray.Text = "Double click to enable Radion"
        '
        'lblBody
        '
        Me.lblBody.BackColor = System.Drawing.Color.Transparent
        Me.lblBody.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBody.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBody.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblBody.Image = CType(resources.GetObject("lblBody.Image"), System.Drawing.Image)
        Me.lblBody.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBody.Location = New System.Drawing.Point(0, 0)
        Me.lblBody.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBody.Name = "lblBody"
        Me.lblBody.Size = New System.Drawing.Size(204, 172)
        Me.lblBody.TabIndex = 9
        Me.lblBody.Text = "   "
        Me.lblBody.Visible = False
        '
        'BackgroundWorker1
        '
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(23, 126)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(23, 22)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'frmRadio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(221, 172)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.wmPlayer)
        Me.Controls.Add(Me.lblVolI)
        Me.Controls.Add(Me.lblVolD)
        Me.Controls.Add(Me.lblClose)
        Me.Controls.Add(Me.lblOnOff)
        Me.Controls.Add(Me.lblExpColP)
        Me.Controls.Add(Me.lblMinimize)
        Me.Controls.Add(Me.lblVol)
        Me.Controls.Add(Me.lblBody)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRadio"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Radion"
        Me.TopMost = True
        CType(Me.wmPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmPop.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wmPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents lblClose As System.Windows.Forms.Label
    Friend WithEvents lblMinimize As System.Windows.Forms.Label
    Friend WithEvents lblVolD As System.Windows.Forms.Label
    Friend WithEvents lblVolI As System.Windows.Forms.Label
    Friend WithEvents lblOnOff As System.Windows.Forms.Label
    Friend WithEvents lblExpColP As System.Windows.Forms.Label
    Friend WithEvents cmPop As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSkins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblVol As System.Windows.Forms.Label
    Friend WithEvents sysTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPref As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBody As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
