Imports Microsoft.Win32

''' <summary>
''' A negative count puts the trial's start in the future: -3 stores today plus three days as the
''' encrypted t1 value under the machine's Software\Radion key.
''' </summary>
Public Class ExpiryTests

    Private Sub startTrialDaysAgo(ByVal days As Integer)
        Registry.LocalMachine.OpenSubKey("Software\Radion", True).SetValue("t1", WARegistry.Encrypt(Now.Date.AddDays(-days).ToString))
    End Sub

    <Fact>
    Public Sub TheTrialEndsAfterItsThirtiethDay()
        ' The test body runs only when RanInChild returns False, and every test in these files
        ' opens with this guard.
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion() ' the first start writes the trial
        Dim trial As New RegForm
        Assert.False(trial.productExpired())
        ' Twenty-nine days back is still inside the period and P keeps 30, while thirty days back
        ' expires it and P drops to 0.
        startTrialDaysAgo(29)
        Assert.False(trial.productExpired())
        Assert.Equal("30", machineValue("Radion", "P"))
        startTrialDaysAgo(30)
        Assert.True(trial.productExpired())
        Assert.Equal("0", machineValue("Radion", "P"))
        startTrialDaysAgo(0) ' the period stays over
        Assert.True(trial.productExpired())
    End Sub

    <Fact>
    Public Sub ATrialThatStartsAfterTodayIsOver()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        startTrialDaysAgo(-3) ' the clock set back before the trial's start
        Assert.True(New RegForm().productExpired())
        Assert.Equal("0", machineValue("Radion", "P"))
    End Sub

    <Fact>
    Public Sub AfterTheTrialOnlyWorldOpensAndTheRestOfferToBuy()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        closeRadion(radio)
        ' A start-with-system Run entry is planted before the expired restart, and that restart
        ' must remove it.
        Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue("Radion", "Radion.exe s")
        startTrialDaysAgo(31)

        radio = startRadion()
        Assert.Equal("http://localhost:8000/world", onUI(radio, Function() radio.wmPlayer.URL))
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("Radion"))
        Dim classical As ToolStripItem = onUI(radio, Function() radio.mnuSkins.DropDownItems("mnuclassical"))
        Assert.Equal(&HFF808080, onUI(radio, Function() CType(classical.Image, Bitmap).GetPixel(5, 5).ToArgb())) ' OFF_classical

        ' The channel in the menu, then Buy Now, whose browser look-up (a Windows DLL) fails here.
        later(radio, Sub() classical.PerformClick())
        ' Clicking the menu item shows ExpiredDialog, and pressing its OK leads to the purchase
        ' message. The dialog must then close or hide before Preferences is tried.
        Dim expired As ExpiredDialog = openForm("ExpiredDialog")
        later(expired, Sub() expired.OKButton.PerformClick())
        Dim message As Form = openForm("MessageBoxForm")
        Assert.Equal("Purchase Radion", message.Text)
        closeDialog(message)
        waitUntil(Function() expired.IsDisposed Or Not expired.Visible)

        ' Preferences ...
        later(radio, Sub() radio.mnuPref.PerformClick())
        expired = openForm("ExpiredDialog")
        closeDialog(expired)

        ' The channel's tile in the panel, drawn with its OFF_ avatar.
        press(radio, radio.lblExpColP)
        ' The panel pixel is read 5,5 into the tile, the same offset checked on the menu image, so
        ' both places must show the same ARGB value.
        Dim tile As Control = onUI(radio, Function() radio.Controls("lblclassical"))
        Assert.Equal(&HFF808080, onUI(radio, Function() CType(radio.BackgroundImage, Bitmap).GetPixel(tile.Left + 5, tile.Top + 5).ToArgb()))
        raise(radio, tile, "OnClick", opensDialog:=True)
        expired = openForm("ExpiredDialog")
        closeDialog(expired)
        ' None of the menu item, Preferences or the tile changes the stream, so the player still
        ' plays world.
        Assert.Equal("http://localhost:8000/world", onUI(radio, Function() radio.wmPlayer.URL))
    End Sub

End Class
