Public Class frmSkinGenerator

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Each skin gets its own folder named after it, e.g. "Blue" gives
        ' StartupPath/skins/Blue/Blue.xml.
        Dim fName As String = Application.StartupPath & "/skins/" & Me.txtSName.Text & "/" & Me.txtSName.Text & ".xml"
        ' Only a True result shows a message; False shows nothing here.
        If writeSkinToXml(fName, Me.txtSName.Text, Me.txtURL.Text, Me.txtVolTotImg.Text, Me.txtVolImgPre.Text, Me.txtOffImg.Text, Me.txtOnImg.Text, Me.txtPanelImg.Text, frmRadio) = True Then
            MsgBox("Skin file has been created successfully!!", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnOnImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnImg.Click
        ' All three browse buttons share dlgOF, so FileName carries over from the last pick; a
        ' cancelled dialog leaves the field as it was.
        If Me.dlgOF.ShowDialog() = DialogResult.OK Then Me.txtOnImg.Text = Me.dlgOF.FileName
    End Sub

    Private Sub btnOffImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffImg.Click
        If Me.dlgOF.ShowDialog() = DialogResult.OK Then Me.txtOffImg.Text = Me.dlgOF.FileName
    End Sub

    Private Sub btnPImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPImg.Click
        If Me.dlgOF.ShowDialog() = DialogResult.OK Then Me.txtPanelImg.Text = Me.dlgOF.FileName
    End Sub

    Private Sub frmSkinGenerator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
