' One class, so the tests that show windows run one after another.
Public Class JobTests

    ' Puts stubs/ at the front of PATH once, so Shell finds the explorer stand-in.
    Shared Sub New()
        ' Resolves the stubs folder four directory levels above the test output folder.
        Dim stubs = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "stubs"))
        ' Prepending lets the stub win over any explorer found later on PATH; child processes
        ' inherit this PATH.
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ' Raises a control's event the way a click does, through its protected On... method.
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' Instance and NonPublic are needed to reach the protected On... handlers; e is passed as
        ' the only argument.
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub Start_KeepsTheMainWindowRunning()
        ' The path is quoted so a location containing spaces reaches mono as one argument.
        Dim program = Process.Start("mono", """" & GetType(MTASA_Lua_Compiler_GUI.Form1).Assembly.Location & """")
        Try
            ' WaitForExit returns False while the process is still alive after 4 seconds, so
            ' passing means startup did not end the program.
            Assert.False(program.WaitForExit(4000))
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub About_TakesTheMainWindowsPlace()
        ' My.Forms hands out default instances that every test shares, so each test closes what it
        ' opened.
        Dim forms = MTASA_Lua_Compiler_GUI.My.Forms
        forms.Form1.Show()
        ' A non-default position keeps the check below from passing just because both forms sit at
        ' the default spot.
        forms.Form1.Location = New Drawing.Point(120, 80)
        forms.Form1.Button1.PerformClick()
        Assert.False(forms.Form1.Visible)
        Assert.True(forms.Form2.Visible)
        Assert.Equal(forms.Form1.Location, forms.Form2.Location)
        forms.Form2.Close()
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Back_DoubleClickClosesAboutAndShowsTheMainWindow(onLabel As Boolean)
        Dim forms = MTASA_Lua_Compiler_GUI.My.Forms
        forms.Form1.Show()
        forms.Form1.Button1.PerformClick()
        Dim about = forms.Form2
        If onLabel Then
            Raise(about.Label1, "OnDoubleClick", EventArgs.Empty)
        Else
            ' Left button, two clicks at (5, 5), wheel delta 0.
            Raise(about, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        End If
        ' Disposed, not merely hidden, so the About window was closed.
        Assert.True(about.IsDisposed)
        Assert.True(forms.Form1.Visible)
        forms.Form1.Button1.PerformClick()
        Assert.True(forms.Form2.Visible)
        ' Once the old instance is disposed, My.Forms creates a fresh Form2.
        Assert.NotSame(about, forms.Form2)
        forms.Form2.Close()
    End Sub

    <Theory>
    <InlineData("LinkLabel1", "http://www.mtasa.com")>
    <InlineData("LinkLabel2", "mailto:author@mail.example")>
    Public Sub Links_HandTheirAddressToExplorer(link As String, address As String)
        ' The temp file starts empty, which is what the wait loop below checks for.
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("EXPLORER_LOG", log)
        Dim about = MTASA_Lua_Compiler_GUI.My.Forms.Form2
        Dim label = CType(about.Controls(link), LinkLabel)
        Raise(label, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(label.Links(0)))
        Dim waited = Stopwatch.StartNew()
        ' The stub runs in its own process, so the log is polled every 50 ms for up to 10 seconds.
        Do Until File.ReadAllText(log) <> "" OrElse waited.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(address & vbLf, File.ReadAllText(log))
        about.Close()
    End Sub
End Class
