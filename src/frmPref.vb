Imports Microsoft.Win32

''' <summary>
''' The preferences: the start channel ("sch"), always on top ("aot") and the "Radion" value of the
''' user's Run key that starts the radio with the system on its stored start channel.
''' </summary>
Public Class frmPref

    Private regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Radion", True)
    Private startUpKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")

    Private Sub frmPref_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        cmbSChannel.Items.Add(frmRadio.defaultSChannel)
        ' A channel listed in the skins resource without its folder leaves an empty slot in skins.
        cmbSChannel.Items.AddRange(Array.FindAll(frmRadio.skins, Function(skin) skin IsNot Nothing))
        cmbSChannel.SelectedItem = WARegistry.Decrypt(regKey.GetValue("sch"))
        chkAOT.Checked = (WARegistry.Decrypt(regKey.GetValue("aot")) = "1")
        chkStartUp.Checked = (startUpKey.GetValue("Radion") IsNot Nothing)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        regKey.SetValue("sch", WARegistry.Encrypt(cmbSChannel.Text))
        WARegistry.updateNode("sch", WARegistry.Encrypt(cmbSChannel.Text))
        regKey.SetValue("aot", WARegistry.Encrypt(IIf(chkAOT.Checked, "1", "0")))
        WARegistry.updateNode("aot", WARegistry.Encrypt(IIf(chkAOT.Checked, "1", "0")))
        frmRadio.TopMost = chkAOT.Checked

        If (chkStartUp.Checked) Then
            startUpKey.SetValue("Radion", """" & Application.ExecutablePath & """ s")
        ElseIf (startUpKey.GetValue("Radion") IsNot Nothing) Then
            startUpKey.DeleteValue("Radion")
        End If
    End Sub

End Class
