<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSkinGenerator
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
        Me.txtSName = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtOnImg = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtOffImg = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPanelImg = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtVolTotImg = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtVolImgPre = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.btnOnImg = New System.Windows.Forms.Button
        Me.btnOffImg = New System.Windows.Forms.Button
        Me.btnPImg = New System.Windows.Forms.Button
        Me.dlgOF = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'txtSName
        '
        Me.txtSName.Location = New System.Drawing.Point(124, 18)
        Me.txtSName.Name = "txtSName"
        Me.txtSName.Size = New System.Drawing.Size(113, 20)
        Me.txtSName.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(97, 229)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 31)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Skin Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "On Image"
        '
        'txtOnImg
        '
        Me.txtOnImg.Location = New System.Drawing.Point(124, 73)
        Me.txtOnImg.Name = "txtOnImg"
        Me.txtOnImg.Size = New System.Drawing.Size(113, 20)
        Me.txtOnImg.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Off Image"
        '
        'txtOffImg
        '
        Me.txtOffImg.Location = New System.Drawing.Point(124, 99)
        Me.txtOffImg.Name = "txtOffImg"
        Me.txtOffImg.Size = New System.Drawing.Size(113, 20)
        Me.txtOffImg.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Panel Image"
        '
        'txtPanelImg
        '
        Me.txtPanelImg.Location = New System.Drawing.Point(124, 125)
        Me.txtPanelImg.Name = "txtPanelImg"
        Me.txtPanelImg.Size = New System.Drawing.Size(113, 20)
        Me.txtPanelImg.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Volume Total Image"
        '
        'txtVolTotImg
        '
        Me.txtVolTotImg.Location = New System.Drawing.Point(124, 151)
        Me.txtVolTotImg.Name = "txtVolTotImg"
        Me.txtVolTotImg.Size = New System.Drawing.Size(113, 20)
        Me.txtVolTotImg.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Volume Image Prefix"
        '
        'txtVolImgPre
        '
        Me.txtVolImgPre.Location = New System.Drawing.Point(124, 177)
        Me.txtVolImgPre.Name = "txtVolImgPre"
        Me.txtVolImgPre.Size = New System.Drawing.Size(114, 20)
        Me.txtVolImgPre.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "URL"
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(124, 47)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(113, 20)
        Me.txtURL.TabIndex = 15
        '
        'btnOnImg
        '
        Me.btnOnImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnImg.Location = New System.Drawing.Point(243, 74)
        Me.btnOnImg.Name = "btnOnImg"
        Me.btnOnImg.Size = New System.Drawing.Size(32, 19)
        Me.btnOnImg.TabIndex = 17
        Me.btnOnImg.Text = "..."
        Me.btnOnImg.UseVisualStyleBackColor = True
        '
        'btnOffImg
        '
        Me.btnOffImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOffImg.Location = New System.Drawing.Point(243, 99)
        Me.btnOffImg.Name = "btnOffImg"
        Me.btnOffImg.Size = New System.Drawing.Size(32, 19)
        Me.btnOffImg.TabIndex = 18
        Me.btnOffImg.Text = "..."
        Me.btnOffImg.UseVisualStyleBackColor = True
        '
        'btnPImg
        '
        Me.btnPImg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPImg.Location = New System.Drawing.Point(243, 125)
        Me.btnPImg.Name = "btnPImg"
        Me.btnPImg.Size = New System.Drawing.Size(32, 19)
        Me.btnPImg.TabIndex = 19
        Me.btnPImg.Text = "..."
        Me.btnPImg.UseVisualStyleBackColor = True
        '
        'dlgOF
        '
        Me.dlgOF.FileName = "OpenFileDialog1"
        '
        'frmSkinGenerator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(279, 267)
        Me.Controls.Add(Me.btnPImg)
        Me.Controls.Add(Me.btnOffImg)
        Me.Controls.Add(Me.btnOnImg)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtVolImgPre)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtVolTotImg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPanelImg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtOffImg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtOnImg)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtSName)
        Me.Name = "frmSkinGenerator"
        Me.Text = "Skin File Generator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSName As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOnImg As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOffImg As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPanelImg As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtVolTotImg As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtVolImgPre As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents btnOnImg As System.Windows.Forms.Button
    Friend WithEvents btnOffImg As System.Windows.Forms.Button
    Friend WithEvents btnPImg As System.Windows.Forms.Button
    Friend WithEvents dlgOF As System.Windows.Forms.OpenFileDialog
End Class
