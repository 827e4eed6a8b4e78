''' <summary>
''' Drives a running radio through its own controls and checks what it draws, plays and stores. Each
''' test calls RanInChild first, so the outer run starts a child process on a fresh registry and
''' returns, while the child starts Radion, presses its parts and reads them back on the form's
''' thread through onUI. The body colour comes from bodyColour, the volume bar from barStep and
''' stored settings from machineValue. The tests run one at a time, because Child turns off test
''' parallelization.
''' </summary>
Public Class ControlTests

    ''' <summary>
    ''' Colours that bodyColour reads inside the body, for the classical channel switched on and off
    ''' and for the world channel switched on.
    ''' </summary>
    Private Const classicalOn As Integer = &HFF4070B0
    Private Const classicalOff As Integer = &HFF203858
    Private Const worldOn As Integer = &HFF40A060

    <Fact>
    Public Sub OnOffSwitchesOffAndBackOnAtTheStoredVolume()
        ' In the outer run this runs the whole test in a child and returns; in the child it
        ' returns False and the test goes on, on that child's own registry.
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        ' Switching off shows the dimmed body and an empty bar, hides both volume buttons, and
        ' mutes the player at volume 0.
        press(radio, radio.lblOnOff)
        Assert.Equal(classicalOff, bodyColour(radio))
        Assert.Equal(0, barStep(radio))
        onUI(radio, Sub()
                        Assert.False(radio.isOn)
                        Assert.False(radio.lblVolI.Visible Or radio.lblVolD.Visible)
                        Assert.Equal(0, radio.wmPlayer.settings.volume)
                        Assert.True(radio.wmPlayer.settings.mute)
                    End Sub)
        ' Switching on again brings back the fresh registry's volume of 20, which barStep shows as
        ' 2 steps: 14 green rows counted in sevens.
        press(radio, radio.lblOnOff)
        Assert.Equal(classicalOn, bodyColour(radio))
        Assert.Equal(2, barStep(radio))
        onUI(radio, Sub()
                        Assert.True(radio.isOn)
                        Assert.True(radio.lblVolI.Visible And radio.lblVolD.Visible)
                        Assert.Equal(20, radio.wmPlayer.settings.volume)
                        Assert.False(radio.wmPlayer.settings.mute)
                    End Sub)
    End Sub

    <Fact>
    Public Sub VolumeStepsAreSavedAndStopAtBothEnds()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        ' One press adds 10, from 20 to 30, and the "v" value is written at once, so machineValue
        ' reads "30" back.
        press(radio, radio.lblVolI)
        Assert.Equal(30, onUI(radio, Function() radio.wmPlayer.settings.volume))
        Assert.Equal(3, barStep(radio))
        Assert.Equal("30", machineValue("Radion", "v"))
        ' Switching off and on again restores 30, not the first 20, so the switch keeps the stored
        ' volume.
        press(radio, radio.lblOnOff)
        press(radio, radio.lblOnOff)
        Assert.Equal(30, onUI(radio, Function() radio.wmPlayer.settings.volume))
        Assert.Equal(3, barStep(radio))

        ' Eight presses from 30 would reach 110; the volume stops at 100, the full bar of 10
        ' steps.
        For i As Integer = 1 To 8
            press(radio, radio.lblVolI)
        Next
        Assert.Equal(100, onUI(radio, Function() radio.wmPlayer.settings.volume))
        Assert.Equal(10, barStep(radio))
        Assert.Equal("100", machineValue("Radion", "v"))
        ' Eleven presses from 100 would reach -10; the volume stops at 0, and 0 is stored.
        For i As Integer = 1 To 11
            press(radio, radio.lblVolD)
        Next
        Assert.Equal(0, onUI(radio, Function() radio.wmPlayer.settings.volume))
        Assert.Equal(0, barStep(radio))
        Assert.Equal("0", machineValue("Radion", "v"))
    End Sub

    <Fact>
    Public Sub ChannelPanelShowsATileAChannelAndATileSwitchesToIt()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        ' lblExpColP opens the channel panel, whose tiles are controls named "lbl" and the
        ' channel's name.
        press(radio, radio.lblExpColP)
        Dim world As Control = onUI(radio, Function() radio.Controls("lblworld"))
        onUI(radio, Sub()
                        Assert.True(radio.isPanelOn)
                        Assert.True(radio.Controls("lblclassical").Visible And world.Visible)
                        Assert.Equal(172 + 80, radio.BackgroundImage.Height) ' the radio with its panel below
                        ' The world tile is drawn into the radio's background bitmap, and it is
                        ' sampled 5 pixels inside the tile's corner.
                        Assert.Equal(&HFF60C080, CType(radio.BackgroundImage, Bitmap).GetPixel(world.Left + 5, world.Top + 5).ToArgb())
                    End Sub)
        ' Clicking a tile changes the body colour, plays the tile's stream and closes the panel.
        raise(radio, world, "OnClick")
        Assert.Equal(worldOn, bodyColour(radio))
        waitForPlaying(radio, "world")
        onUI(radio, Sub()
                        Assert.Equal("http://localhost:8000/world", radio.wmPlayer.URL)
                        Assert.False(radio.isPanelOn Or world.Visible)
                    End Sub)

        ' Opening and then closing the panel again leaves it hidden, so lblExpColP toggles it.
        press(radio, radio.lblExpColP)
        press(radio, radio.lblExpColP)
        Assert.False(onUI(radio, Function() radio.isPanelOn Or world.Visible))
    End Sub

    <Fact>
    Public Sub ChannelsMenuSwitchesAndGreysTheChosenChannel()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        ' A right press on lblVol opens the context menu, whose channel items are named "mnu" and
        ' the channel's name.
        press(radio, radio.lblVol, MouseButtons.Right)
        Assert.True(onUI(radio, Function() radio.cmPop.Visible))
        onUI(radio, Sub() radio.mnuSkins.DropDownItems("mnuworld").PerformClick())
        Assert.Equal(worldOn, bodyColour(radio))
        waitForPlaying(radio, "world")
        onUI(radio, Sub()
                        Assert.Equal("http://localhost:8000/world", radio.wmPlayer.URL)
                        ' The chosen channel's item turns grey, and the others keep the normal
                        ' text colour.
                        Assert.Equal(SystemColors.GrayText, radio.mnuSkins.DropDownItems("mnuworld").ForeColor)
                        Assert.Equal(SystemColors.ControlText, radio.mnuSkins.DropDownItems("mnuclassical").ForeColor)
                    End Sub)
    End Sub

    <Fact>
    Public Sub HidesToTheTrayAndComesBack()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        ' Hidden means the form is invisible, the tray icon shows, and mnuHide offers to display
        ' the radio; shown is the reverse.
        Dim hidden As Func(Of Boolean) = Function() onUI(radio, Function() Not radio.Visible And radio.sysTray.Visible And radio.mnuHide.Text = "Display Radion")
        Dim shown As Func(Of Boolean) = Function() onUI(radio, Function() radio.Visible And Not radio.sysTray.Visible And radio.mnuHide.Text = "Hide to System Tray")
        Assert.True(shown())
        raise(radio, radio.lblMinimize, "OnClick")
        Assert.True(hidden())
        onUI(radio, Sub() radio.mnuHide.PerformClick())
        Assert.True(shown())
        onUI(radio, Sub() radio.mnuHide.PerformClick())
        Assert.True(hidden())
        raise(radio, radio.sysTray, "OnMouseDoubleClick")
        Assert.True(shown())
    End Sub

    <Fact>
    Public Sub ConnectingShowsUnderTheRadioUntilItsStationAnswers()
        If (RanInChild(Me)) Then Return
        ' Nothing answers the stream here, so the stub player falls back to ready (10) instead of
        ' playing.
        runRadion() ' nothing answers the channel's stream
        Dim radio As frmRadio = openForm("frmRadio")
        Dim connecting As Form = openForm("SplashScreen1")
        ' The player is ready (10) as it gets the URL, for an instant, and again once it could not
        ' open the stream.
        waitUntil(Function() onUI(radio, Function() radio.wmPlayer.playState = 10))
        Threading.Thread.Sleep(1000)
        waitUntil(Function() onUI(radio, Function() radio.wmPlayer.playState = 10))
        onUI(radio, Sub()
                        Assert.True(connecting.Visible)
                        ' The connecting form sits 20 pixels lower than the radio's top plus the
                        ' gap between lblExpColP's Top and its Height.
                        Assert.Equal(radio.Top + Math.Abs(radio.lblExpColP.Top - radio.lblExpColP.Height) + 20, connecting.Top)
                    End Sub)
        ' Once the stations answer, switching off disposes of the connecting form, and switching
        ' on plays without showing it again.
        answerStations()
        press(radio, radio.lblOnOff)
        Assert.True(connecting.IsDisposed)
        press(radio, radio.lblOnOff)
        waitForPlaying(radio)
        Assert.Null(onUI(radio, Function() shownForm("SplashScreen1")))
    End Sub

    <Fact>
    Public Sub DraggingTheBodyFailsQuietlyHere()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        Dim place As Point = onUI(radio, Function() radio.Location)
        press(radio, radio.lblVol) ' user32's ReleaseCapture and SendMessage are missing here
        raise(radio, radio, "OnMouseDown")
        Assert.Equal(place, onUI(radio, Function() radio.Location))
    End Sub

End Class
