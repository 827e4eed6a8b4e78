Imports System.IO

Public Class SkinFileTests

    ''' <summary>
    ''' Fills the generator, presses Save and tells whether the success message showed.
    ''' </summary>
    Private Function save(ByVal generator As frmSkinGenerator, ByVal skinName As String) As Boolean
        onUI(generator, Sub() generator.txtSName.Text = skinName)
        ' Save is clicked through BeginInvoke rather than onUI because its success message is
        ' modal and would block. The poll closes any message it finds and stops once the click
        ' itself has completed.
        Dim saving As IAsyncResult = generator.BeginInvoke(New Action(Sub() generator.btnSave.PerformClick()))
        Dim shown As Boolean = False
        waitUntil(Function()
                      Dim message As Form = shownForm("MessageBoxForm")
                      If (message IsNot Nothing) Then
                          shown = True
                          message.BeginInvoke(New Action(AddressOf message.Close))
                      End If
                      Return saving.IsCompleted
                  End Function)
        Return shown
    End Function

    <Fact>
    Public Sub GeneratorWritesTheRadiosLayoutAndReadSkinLoadsItBack()
        If (RanInChild(Me)) Then Return
        runRadion("skin")
        Dim generator As frmSkinGenerator = openForm("frmSkinGenerator")
        Dim radio As frmRadio = Application.OpenForms.OfType(Of frmRadio).Single() ' still in its Load, so reached through the generator
        Dim folder As String = Path.Combine(Application.StartupPath, "skins")
        ' The file is expected at skins\<name>\<name>.xml, so both folders are made first and
        ' deleted when the test ends.
        Directory.CreateDirectory(Path.Combine(folder, "jazz"))
        Directory.CreateDirectory(Path.Combine(folder, "my jazz"))
        onUI(generator, Sub()
                            generator.txtURL.Text = "http://localhost:8000/jazz"
                            ' A full path is given for the on image, yet only the file name
                            ' jazzOn.png is read back.
                            generator.txtOnImg.Text = "/home/me/art/jazzOn.png"
                            generator.txtOffImg.Text = "jazzOff.png"
                            generator.txtPanelImg.Text = "jazzPanel.png"
                            generator.txtVolTotImg.Text = "11"
                            generator.txtVolImgPre.Text = "jv"
                        End Sub)
        ' The volume bar's bounds and the form size are captured before saving, so the values read
        ' back can be compared with them.
        Dim volumeBar As Rectangle = onUI(generator, Function() radio.lblVol.Bounds)
        Dim size As Size = onUI(generator, Function() radio.Size)

        Assert.True(save(generator, "jazz"))
        ' A second save under the same name must show the success message again.
        Assert.True(save(generator, "jazz")) ' a second save in the same run
        Dim file As String = Path.Combine(folder, "jazz/jazz.xml")
        onUI(generator, Sub()
                        ' The bar is first moved to 1,1,5,5, so equal bounds afterwards can only
                        ' come from readSkin applying the file.
                        radio.lblVol.Bounds = New Rectangle(1, 1, 5, 5)
                        readSkin(file, "jazz", radio)
                        Assert.Equal(volumeBar, radio.lblVol.Bounds)
                        Assert.Equal("http://localhost:8000/jazz", radio.table("url"))
                        Assert.Equal("jazzOn.png", radio.table("onImage"))
                        Assert.Equal("jazzOff.png", radio.table("offImage"))
                        Assert.Equal("jazzPanel.png", radio.table("panelImage"))
                        Assert.Equal("11", radio.table("volTotImage"))
                        Assert.Equal("jv", radio.table("volImagePrefix"))
                        ' skinWidth and skinHeight hold the radio's size as text; a width of 300
                        ' pixels, for example, is stored as "300".
                        Assert.Equal(size.Width.ToString(), radio.table("skinWidth"))
                        Assert.Equal(size.Height.ToString(), radio.table("skinHeight"))
                    End Sub)

        ' A skin name is an XML element name; one that is not valid saves nothing, silently.
        Assert.False(save(generator, "my jazz"))
        ' A failed save is judged both by the missing message and by the missing file.
        Assert.False(IO.File.Exists(Path.Combine(folder, "my jazz/my jazz.xml")))
        ' The folders are removed recursively so they do not outlast the test.
        Directory.Delete(Path.Combine(folder, "jazz"), True)
        Directory.Delete(Path.Combine(folder, "my jazz"), True)
    End Sub

End Class
