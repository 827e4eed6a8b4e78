''' <summary>
''' Checks the program's first start and its exit. The first start must write the same trial and
''' setting values under both Radion and WA\Radion, list the two skins, and play classical at volume
''' 20. The exit test switches to world, closes through the menu and expects the program to end.
''' When RanInChild returns True, it instead runs the executable and expects its output to name
''' world as the player's URL.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesTrialAndSettingsAndPlaysTheLastChannel()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()

        For Each key As String In {"Radion", "WA\Radion"}
            Assert.Equal("30", machineValue(key, "P"))
            Assert.Equal("Not Registered", machineValue(key, "t2"))
            ' t1 must parse as a date equal to today.
            Assert.Equal(Now.Date, CDate(machineValue(key, "t1")))
            Assert.Equal("classical", machineValue(key, "lch"))
            Assert.Equal(frmRadio.defaultSChannel, machineValue(key, "sch"))
            Assert.Equal("20", machineValue(key, "v"))
        Next
        onUI(radio, Sub()
                        Assert.Equal({"classical", "world"}, radio.mnuSkins.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                        Assert.Equal("http://localhost:8000/classical", radio.wmPlayer.URL)
                        Assert.Equal(20, radio.wmPlayer.settings.volume)
                        Assert.False(radio.wmPlayer.settings.mute)
                        Assert.True(radio.isOn)
                    End Sub)
        Assert.Equal(&HFF4070B0, bodyColour(radio)) ' classical's on image
        Assert.Equal(2, barStep(radio))
    End Sub

    <Fact>
    Public Sub ExitSavesTheChannelThatTheNextStartOpens()
        If (RanInChild(Me)) Then
            Assert.Contains("player: URL http://localhost:8000/world", runRadionExe("", "player: URL http://localhost:8000/world"))
            Return
        End If
        Dim radio As frmRadio = startRadion()
        onUI(radio, Sub() radio.mnuSkins.DropDownItems("mnuworld").PerformClick())
        waitForPlaying(radio, "world")
        endsTheProgram(Sub() later(radio, Sub() radio.menuClose.PerformClick()))
    End Sub

End Class
