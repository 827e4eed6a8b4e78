Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Threading

' Radion finds its skins beside the program that runs it (Application.StartupPath), and the test
' host runs from the SDK. So each test runs again in a child process of this program, started from
' the output folder, on a fresh Mono registry of its own (MONO_CFG_DIR for the machine keys, HOME
' for the user's).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Child

    Private Const passed As String = "test passed"
    Private inChild As Boolean
    Private registryRoot As String
    Private appThread As Thread
    Private runs As New Concurrent.BlockingCollection(Of String())
    Private runEnded As New AutoResetEvent(False)
    Private stations As Net.HttpListener

    Function Main(ByVal args() As String) As Integer
        inChild = True
        Dim names() As String = args(0).Split("."c)
        Dim testClass As Type = GetType(Child).Assembly.GetType("Radion.Tests." & names(0))
        Try
            testClass.GetMethod(names(1)).Invoke(Activator.CreateInstance(testClass), Nothing)
            Console.WriteLine(passed)
        Catch ex As Reflection.TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
        End Try
        Console.Out.Flush()
        Environment.Exit(0)
        Return 0
    End Function

    ''' <summary>
    ''' For work that ends the program with End: the test has passed once the program ends.
    ''' </summary>
    Sub endsTheProgram(ByVal work As Action)
        Console.WriteLine(passed)
        work()
        Thread.Sleep(10000)
        Console.WriteLine("the program did not end")
    End Sub

    ''' <summary>
    ''' Outside a child: runs the calling test in a child process on a fresh registry, checks that
    ''' it passed and returns True; what follows then runs on that registry too. Inside the child it
    ''' returns False, and the test goes on.
    ''' </summary>
    Function RanInChild(ByVal test As Object, <CallerMemberName> Optional ByVal name As String = "") As Boolean
        If (inChild) Then Return False
        newRegistry()
        Dim output As String = runProgram(New Uri(GetType(Child).Assembly.CodeBase).LocalPath, test.GetType().Name & "." & name, Nothing)
        ' Mono's Windows Forms may crash in a finalizer at the exit, after the test.
        Assert.True(output.Contains(passed) And Not output.Contains("the program did not end"), output)
        Return True
    End Function

    Private Sub newRegistry()
        If (registryRoot IsNot Nothing) Then Directory.Delete(registryRoot, True)
        registryRoot = Path.Combine(Path.GetTempPath(), "radion-test-" & Guid.NewGuid().ToString("N"))
        FileIO.FileSystem.CopyDirectory("/etc/mono", Path.Combine(registryRoot, "mono"))
        Directory.Delete(Path.Combine(registryRoot, "mono/registry"), True)
        Directory.CreateDirectory(Path.Combine(registryRoot, "mono/registry/LocalMachine/software"))
        Directory.CreateDirectory(Path.Combine(registryRoot, "home"))
    End Sub

    Function runRadionExe(ByVal args As String, ByVal untilLine As String) As String
        Return runProgram(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Child).Assembly.CodeBase).LocalPath), "Radion.exe"), args, untilLine)
    End Function

    ''' <summary>
    ''' Runs a program under Mono on this test's registry and returns what it wrote. With untilLine
    ''' it stops the program once that line shows; otherwise it waits up to a minute for its end.
    ''' </summary>
    Private Function runProgram(ByVal program As String, ByVal args As String, ByVal untilLine As String) As String
        Dim info As New ProcessStartInfo("mono", """" & program & """ " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        If (registryRoot IsNot Nothing) Then
            info.EnvironmentVariables("MONO_CFG_DIR") = registryRoot
            info.EnvironmentVariables("HOME") = Path.Combine(registryRoot, "home")
        End If
        Dim lines As New Text.StringBuilder
        Dim seen As New ManualResetEvent(False)
        Using proc As New Process
            proc.StartInfo = info
            Dim collect As DataReceivedEventHandler = Sub(sender, e)
                                                          SyncLock lines
                                                              lines.AppendLine(e.Data)
                                                          End SyncLock
                                                          If (e.Data = untilLine) Then seen.Set()
                                                      End Sub
            AddHandler proc.OutputDataReceived, collect
            AddHandler proc.ErrorDataReceived, collect
            proc.Start()
            proc.BeginOutputReadLine()
            proc.BeginErrorReadLine()
            If (untilLine Is Nothing) Then
                proc.WaitForExit(60000)
            Else
                seen.WaitOne(60000)
            End If
            If (Not proc.HasExited) Then proc.Kill()
            proc.WaitForExit()
            SyncLock lines
                Return lines.ToString()
            End SyncLock
        End Using
    End Function

    ''' <summary>
    ''' Starts Radion with these arguments as its Main does, through My.Application.Run. Every run of
    ''' a child goes on one thread, the only one that Windows Forms draws on.
    ''' </summary>
    Sub runRadion(ParamArray args() As String)
        If (appThread Is Nothing) Then
            appThread = New Thread(Sub()
                                       For Each runArgs As String() In runs.GetConsumingEnumerable()
                                           Radion.My.MyProject.Application.Run(runArgs)
                                           runEnded.Set()
                                       Next
                                   End Sub)
            appThread.IsBackground = True
            appThread.Start()
        End If
        runs.Add(args)
    End Sub

    ''' <summary>
    ''' Closes the radio, which ends its My.Application run, and waits for that end. It closes once
    ''' the radio is idle: Mono's DoEvents, which the player's event handlers call, would take the
    ''' quit message that ends the run.
    ''' </summary>
    Sub closeRadion(ByVal radio As Form)
        Dim closeWhenIdle As EventHandler = Nothing
        closeWhenIdle = Sub()
                            RemoveHandler Application.Idle, closeWhenIdle
                            radio.Close()
                        End Sub
        later(radio, Sub() AddHandler Application.Idle, closeWhenIdle)
        Assert.True(runEnded.WaitOne(20000), "the radio did not close")
    End Sub

    ''' <summary>
    ''' Answers the channels' streams (http://localhost:8000/NAME) with success, as their stations do.
    ''' </summary>
    Sub answerStations()
        If (stations IsNot Nothing) Then Return
        stations = New Net.HttpListener
        stations.Prefixes.Add("http://localhost:8000/")
        stations.Start()
        Dim answering As New Thread(Sub()
                                        While True
                                            stations.GetContext().Response.Close()
                                        End While
                                    End Sub)
        answering.IsBackground = True
        answering.Start()
    End Sub

    ''' <summary>
    ''' Starts Radion, with its stations answering, and returns the radio once it is shown and playing.
    ''' </summary>
    Function startRadion(ParamArray args() As String) As frmRadio
        answerStations()
        runRadion(args)
        Dim radio As frmRadio = openForm("frmRadio")
        waitForPlaying(radio)
        Return radio
    End Function

    ''' <summary>
    ''' Waits until the player plays its stream, or that channel's. (A test that ends while the
    ''' player opens a stream may leave Mono's exit stalled for some 40 seconds.)
    ''' </summary>
    Sub waitForPlaying(ByVal radio As frmRadio, Optional ByVal channel As String = "")
        waitUntil(Function() onUI(radio, Function() radio.wmPlayer.playState = 3 And radio.wmPlayer.URL.EndsWith(channel)))
    End Sub

    ''' <summary>
    ''' Waits for a shown form of that type (a form of Radion's, or "MessageBoxForm") and returns it
    ''' once it is made. (Mono makes a form's window, and runs its Load, before InvokeRequired turns
    ''' True; until then Invoke would run the work on the calling thread.)
    ''' </summary>
    Function openForm(ByVal typeName As String) As Form
        Dim found As Form = Nothing
        waitUntil(Function()
                      found = shownForm(typeName)
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

    Function shownForm(ByVal typeName As String) As Form
        Try
            Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible AndAlso f.InvokeRequired)
        Catch ex As InvalidOperationException ' the forms changed while they were read
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Closes a dialog of the radio's and waits until it is gone.
    ''' </summary>
    Sub closeDialog(ByVal dialog As Form)
        later(dialog, Sub() dialog.Close())
        waitUntil(Function() dialog.IsDisposed Or Not dialog.Visible)
    End Sub

    ''' <summary>
    ''' Does the work on the form's thread without waiting for it, for work that opens a dialog.
    ''' </summary>
    Sub later(ByVal form As Form, ByVal work As Action)
        form.BeginInvoke(work)
    End Sub

    Function onUI(Of T)(ByVal radio As Form, ByVal work As Func(Of T)) As T
        Return radio.Invoke(work)
    End Function

    Sub onUI(ByVal radio As Form, ByVal work As Action)
        radio.Invoke(work)
    End Sub

    Sub waitUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(20)
        While (Not condition())
            Assert.True(Now < deadline, "timed out")
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Raises a mouse or click event on one of the radio's own parts, as Windows Forms does: a press
    ''' (OnMouseDown), a click (OnClick) or a double click on the tray icon (OnMouseDoubleClick).
    ''' It waits for the radio to handle it, unless the event opens a dialog.
    ''' </summary>
    Sub raise(ByVal radio As Form, ByVal part As Object, ByVal eventMethod As String, Optional ByVal button As MouseButtons = MouseButtons.Left, Optional ByVal opensDialog As Boolean = False)
        Dim args As New MouseEventArgs(button, 1, 2, 2, 0)
        Dim handler As Reflection.MethodInfo = part.GetType().GetMethod(eventMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing)
        Dim raising As IAsyncResult = radio.BeginInvoke(New Action(Sub() handler.Invoke(part, {args})))
        If (Not opensDialog) Then radio.EndInvoke(raising)
    End Sub

    Sub press(ByVal radio As Form, ByVal part As Control, Optional ByVal button As MouseButtons = MouseButtons.Left)
        raise(radio, part, "OnMouseDown", button)
    End Sub

    ''' <summary>
    ''' The colour the radio shows inside its body, and the volume bar's step: green rows of the
    ''' 70-row bar (column 170, rows 33 to 102), 7 to a step.
    ''' </summary>
    Function bodyColour(ByVal radio As Form) As Integer
        Return onUI(radio, Function() CType(radio.BackgroundImage, Bitmap).GetPixel(60, 60).ToArgb())
    End Function

    Function barStep(ByVal radio As Form) As Integer
        Return onUI(radio, Function() Enumerable.Range(33, 70).Count(Function(y) CType(radio.BackgroundImage, Bitmap).GetPixel(170, y).ToArgb() = &HFF30D030) \ 7)
    End Function

    Function machineValue(ByVal key As String, ByVal name As String) As String
        Return WARegistry.Decrypt(WARegistry.getKeyValue(key, name))
    End Function

End Module
