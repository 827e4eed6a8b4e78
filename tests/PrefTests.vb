Imports Microsoft.Win32

Public Class PrefTests

    Private Const runKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>
    ''' Sets the preferences dialog that opened over the radio and presses OK.
    ''' </summary>
    Private Sub setPreferences(ByVal startChannel As String, ByVal alwaysOnTop As Boolean, ByVal startWithSystem As Boolean)
        ' All three fields are set in one UI call, and OK is pressed in a separate later call, so
        ' the click handler sees every value already in place.
        Dim pref As frmPref = openForm("frmPref")
        onUI(pref, Sub()
                       pref.cmbSChannel.SelectedItem = startChannel
                       pref.chkAOT.Checked = alwaysOnTop
                       pref.chkStartUp.Checked = startWithSystem
                   End Sub)
        later(pref, Sub() pref.btnOK.PerformClick())
        ' Returning only once the dialog is hidden lets the caller check the registry and the
        ' radio straight away.
        waitUntil(Function() Not pref.Visible)
    End Sub

    <Fact>
    Public Sub PreferencesSetTheStartChannelAlwaysOnTopAndStartWithTheSystem()
        If (RanInChild(Me)) Then Return
        Dim radio As frmRadio = startRadion()
        later(radio, Sub() radio.mnuPref.PerformClick())
        Dim pref As frmPref = openForm("frmPref")
        onUI(pref, Sub()
                       ' A first start shows the default start channel, with always-on-top checked
                       ' and start-with-system cleared.
                       Assert.Equal(frmRadio.defaultSChannel, pref.cmbSChannel.Text)
                       Assert.True(pref.chkAOT.Checked)
                       Assert.False(pref.chkStartUp.Checked)
                   End Sub)
        setPreferences("world", False, True)
        Assert.Equal("world", machineValue("Radion", "sch"))
        Assert.Equal("0", machineValue("Radion", "aot"))
        Assert.False(onUI(radio, Function() radio.TopMost))
        ' The Run value quotes the executable path and adds the s argument, which startRadion("s")
        ' passes below to act like a start at Windows sign-in.
        Assert.Equal("""" & Application.ExecutablePath & """ s", Registry.CurrentUser.OpenSubKey(runKey).GetValue("Radion"))
        closeRadion(radio)

        ' As the Run value starts it: on the start channel.
        radio = startRadion("s")
        Assert.Equal("http://localhost:8000/world", onUI(radio, Function() radio.wmPlayer.URL))
        Assert.False(onUI(radio, Function() radio.TopMost))
        later(radio, Sub() radio.mnuPref.PerformClick())
        ' Picking the default start channel and clearing start-with-system must delete the Run
        ' value outright, not leave it blank.
        setPreferences(frmRadio.defaultSChannel, True, False)
        Assert.Null(Registry.CurrentUser.OpenSubKey(runKey).GetValue("Radion"))
        closeRadion(radio)

        ' "Last station used" is the last channel saved, classical.
        radio = startRadion("s")
        Assert.Equal("http://localhost:8000/classical", onUI(radio, Function() radio.wmPlayer.URL))
        Assert.True(onUI(radio, Function() radio.TopMost))
    End Sub

    <Fact>
    Public Sub PrefShowsOnlyThePreferencesAndEndsWhenTheyClose()
        If (RanInChild(Me)) Then Return
        ' Started with pref, the program creates the radio form but draws no skin and plays
        ' nothing. It shows only the preferences, and Cancel ends the whole program.
        runRadion("pref")
        Dim pref As frmPref = openForm("frmPref")
        ' Single also asserts that exactly one radio form is open.
        Dim radio As frmRadio = Application.OpenForms.OfType(Of frmRadio).Single()
        Assert.Null(onUI(pref, Function() radio.BackgroundImage)) ' no skin drawn and nothing played
        Assert.Equal("", onUI(pref, Function() radio.wmPlayer.URL))
        endsTheProgram(Sub() later(pref, Sub() pref.btnCancel.PerformClick()))
    End Sub

End Class
