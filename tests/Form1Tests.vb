''' <summary>
''' One test for each thing the program does, through Form1's default instance as My.Application shows it.
''' Runs under X (Xvfb) with xdotool, MONO_IOMAP=all and the user32 stand-in beside the exe.
''' </summary>
Public Class Form1Tests
    Implements IDisposable
    ''' <summary>
    ''' Declares the Win32 RegisterHotKey import. ClosingReleasesTheHotkey calls it to test whether
    ''' a key combination is still held by another window.
    ''' </summary>
    Declare Auto Function RegisterHotKey Lib "user32" Alias "RegisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Declare Auto Function UnregisterHotKey Lib "user32" Alias "UnregisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean

    ''' <summary>
    ''' The file sits in the base directory, which is also the working directory Run gives to child
    ''' processes. The tests seed or delete it before the form is shown because the form's first-run
    ''' and restore behaviour depend on it.
    ''' </summary>
    Private ReadOnly SettingsFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SPK_Settings.ini")
    ''' <summary>
    ''' Holds message box texts in the order Watcher closes them. The assertions compare the whole
    ''' list, so an extra box makes them fail.
    ''' </summary>
    Private ReadOnly Boxes As New List(Of String)
    ''' <summary>
    ''' Every process started through Run is added here, so Dispose can wait for it or kill it.
    ''' </summary>
    Private ReadOnly Spawned As New List(Of Process)
    ''' <summary>
    ''' Ticks are delivered only while the UI thread pumps messages, either in WaitFor or in the
    ''' message loop of a modal box.
    ''' </summary>
    Private WithEvents Watcher As New Timer With {.Interval = 50}
    Private Form As Form1

    ''' <summary>
    ''' Builds the settings text with no trailing newline. For example, Saved("GTA: VC", "ALT",
    ''' "SHIFT", "K") gives six lines that SaveWritesSettingsOnlyWithEveryHotkeyField compares
    ''' exactly with the written file.
    ''' </summary>
    Private Shared Function Saved(ByVal game As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String) As String
        Return String.Join(vbNewLine, "[GTA]", game, "[KEYS]", key1, key2, key3)
    End Function

    ''' <summary>
    ''' Shows the main form as the program does, with these saved settings or, for Nothing, none.
    ''' </summary>
    Private Sub Start(Optional ByVal settings As String = Nothing)
        ' Deleting the file gives a first run. File.Delete does nothing when the file is absent.
        If settings Is Nothing Then IO.File.Delete(SettingsFile) Else IO.File.WriteAllText(SettingsFile, settings)
        ' Started before Show, so a box raised while the form loads is recorded and closed instead
        ' of blocking Show.
        Watcher.Start()
        ' This is the default instance, the same object the program reaches as Form1, as AboutBox1
        ' does when it re-enables it.
        Form = Global.R.ProcessKiller.My.MyProject.Forms.Form1
        Form.Show()
        ' Lets the form process messages for 300 ms before the test asserts anything.
        Pump(300)
    End Sub

    ''' <summary>
    ''' MessageBox.Show is modal: each box's text is noted, then the box is closed.
    ''' </summary>
    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        ' ToArray takes a copy first, because Close removes the box from OpenForms during the
        ' loop.
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
            Boxes.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    Private Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim clock = Stopwatch.StartNew()
        ' Checks done about every 10 ms and pumps messages in between. Returns False once more
        ' than ms have passed, and True as soon as done holds.
        Do Until done()
            If clock.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Private Sub Pump(ByVal ms As Integer)
        ' The condition never holds, so WaitFor always runs out its full time, making this a
        ' message-pumping sleep of ms milliseconds.
        WaitFor(Function() False, ms)
    End Sub

    Private Function Run(ByVal file As String, ByVal arguments As String) As Process
        ' The relative names used by callers, such as game.sh and RProcessKiller.exe, resolve
        ' against the working directory.
        Dim info As New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Dim started = Process.Start(info)
        Spawned.Add(started)
        Return started
    End Function

    ''' <summary>
    ''' Starts the game stand-in under a shell that waits for it, since Mono names a process that it
    ''' started itself by the file it started. The shell ends when the game does.
    ''' </summary>
    Private Function Game(ByVal name As String) As Process
        Dim shell = Run("sh", "-c ""sh game.sh " & name & " & wait""")
        ' Blocks for up to 5 s until the name is listed. The result is ignored, so a slow start
        ' shows up later as a failed assertion.
        WaitFor(Function() Process.GetProcessesByName(name).Length > 0)
        Return shell
    End Function

    Private Sub Press(ByVal keys As String)
        ' Waits for xdotool to exit, so the key event has been sent before the test continues.
        Run("xdotool", "key " & keys).WaitForExit()
    End Sub

    Private Function Checked() As String
        ' Joins the texts of the checked items with commas. One checked item gives just its text,
        ' and none gives an empty string.
        Return String.Join(",", Form.ToolStripDropDownButton1.DropDownItems.OfType(Of ToolStripMenuItem)().Where(Function(i) i.Checked).Select(Function(i) i.Text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Dispose()
        ' Form stays Nothing if Start was never called.
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
        ' The games go first, so that the shells waiting for them reap them.
        For Each running In {"gta_sa", "gta-vc", "GTAIV"}.SelectMany(AddressOf Process.GetProcessesByName)
            running.Kill()
        Next
        ' Each spawned process gets up to 5 s to exit on its own. Only those still running are
        ' killed.
        For Each started In Spawned.Where(Function(p) Not p.WaitForExit(5000))
            started.Kill()
        Next
        ' Removes the file so the next test starts without settings.
        IO.File.Delete(SettingsFile)
    End Sub

    <Fact>
    Public Sub FirstRunWelcomesAndPicksSanAndreas()
        Start()
        ' The arrays are compared element by element, so exactly one box with exactly this text is
        ' expected.
        Assert.Equal({"Welcome to GTA Process Killer!" & vbNewLine & "Made by Kestrel Labs"}, Boxes)
        Assert.True(Form.Visible)
        Assert.Equal("Gta San Andreas", Checked())
        Assert.Equal("GTA: SA", Form.ToolStripLabel3.Text)
    End Sub

    <Fact>
    Public Sub SavedSettingsAreRestoredWithoutWelcome()
        Start(Saved("GTA: IV", "ALT", "SHIFT", "K"))
        Assert.Empty(Boxes)
        Assert.Equal("GTA: IV", Form.ToolStripLabel3.Text)
        Assert.Equal("Gta IV", Checked())
        Assert.Equal({"ALT", "SHIFT", "K"}, {Form.ComboBox1.Text, Form.ComboBox2.Text, Form.ComboBox3.Text})
    End Sub

    <Fact>
    Public Sub ChosenHotkeyReplacesTheOneBefore()
        ' Gta San Andreas is checked and not running, so each press that arrives shows its error box.
        Start(Saved("GTA: SA", "CONTROL", "SHIFT", "F5"))
        Press("ctrl+shift+F5")
        Assert.True(WaitFor(Function() Boxes.Count = 1))
        Form.ComboBox1.Text = "ALT"
        Form.ComboBox3.Text = "K"
        Pump(300)
        ' The old combination must do nothing now. The 500 ms pump gives a late box time to arrive
        ' before the new press, so the count of two on the next lines proves it never came.
        Press("ctrl+shift+F5")
        Pump(500)
        Press("alt+shift+k")
        Assert.True(WaitFor(Function() Boxes.Count = 2))
        Pump(300)
        Assert.Equal({"GTA San Andreas is not running!", "GTA San Andreas is not running!"}, Boxes)
    End Sub

    <Fact>
    Public Sub HotkeyKillsEveryRunningGame()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        Dim games = {Game("gta_sa"), Game("gta-vc"), Game("GTAIV")}
        Press("alt+shift+k")
        ' Waits until all three shells have exited and three boxes are recorded. The next line
        ' also checks their order.
        Assert.True(WaitFor(Function() games.All(Function(p) p.HasExited) AndAlso Boxes.Count = 3))
        Assert.Equal({"GTA San Andreas process killed!", "GTA Vice City process killed!", "GTA IV process killed!"}, Boxes)
    End Sub

    <Fact>
    Public Sub SaveWritesSettingsOnlyWithEveryHotkeyField()
        Start()
        Boxes.Clear()
        Form.ComboBox1.Text = "ALT"
        ' Only ComboBox1 is filled, so saving is refused with a box and no file is created.
        Form.Button2.PerformClick()
        Assert.Equal({"Hotkey(s) missing..."}, Boxes)
        Assert.False(IO.File.Exists(SettingsFile))
        Form.ComboBox2.Text = "SHIFT"
        Form.ComboBox3.Text = "K"
        Form.GtaViceCityToolStripMenuItem.PerformClick()
        Form.Button2.PerformClick()
        Assert.Equal(Saved("GTA: VC", "ALT", "SHIFT", "K"), IO.File.ReadAllText(SettingsFile))
    End Sub

    <Fact>
    Public Sub CloseWithoutSavedSettingsStays()
        Start()
        Boxes.Clear()
        Form.Button1.PerformClick()
        Assert.Equal({"Save the settings first..."}, Boxes)
        Assert.True(Form.Visible)
    End Sub

    <Fact>
    Public Sub CloseWithSavedSettingsEndsTheProgram()
        IO.File.WriteAllText(SettingsFile, Saved("GTA: SA", "ALT", "SHIFT", "K"))
        Dim program = Run("mono", "RProcessKiller.exe")
        ' timeout caps the wait at 20 s. xdotool waits for a visible window titled exactly Close
        ' and clicks 5 px inside its corner.
        Run("timeout", "20 xdotool search --sync --onlyvisible --name ^Close$ mousemove --window %1 5 5 click 1").WaitForExit()
        ' An exit within 10 s shows that the click ended the separate program.
        Assert.True(program.WaitForExit(10000))
    End Sub

    <Fact>
    Public Sub PickedGameIsTheOnlyOneChecked()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        ' The picks end on San Andreas, and each one checks both the single checked item and the
        ' label.
        For Each pick In {(Form.GtaViceCityToolStripMenuItem, "GTA: VC"), (Form.GtaIVToolStripMenuItem, "GTA: IV"), (Form.GtaSanAndreasToolStripMenuItem, "GTA: SA")}
            pick.Item1.PerformClick()
            Assert.Equal(pick.Item1.Text, Checked())
            Assert.Equal(pick.Item2, Form.ToolStripLabel3.Text)
        Next
    End Sub

    <Fact>
    Public Sub StatusNamesTheRunningGameAndChecksIt()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        Assert.Equal("Gta Process not found...", Form.ToolStripLabel2.Text)
        ' Gta IV is picked first, so the check has to move for the running game to be reflected.
        Form.GtaIVToolStripMenuItem.PerformClick()
        Game("gta_sa")
        Assert.True(WaitFor(Function() Form.ToolStripLabel2.Text = "Gta SA Running..."))
        Assert.Equal("Gta San Andreas", Checked())
        Assert.Equal("GTA: SA", Form.ToolStripLabel3.Text)
        Game("GTAIV")
        Assert.True(WaitFor(Function() Form.ToolStripLabel2.Text = "Gta IV Running..."))
        Assert.Equal("Gta IV", Checked())
        Assert.Equal("GTA: IV", Form.ToolStripLabel3.Text)
    End Sub

    <Fact>
    Public Sub MinimizeHidesToTrayAndDoubleClickBringsBack()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        Dim balloon As Boolean
        AddHandler Form.NotifyIcon1.BalloonTipShown, Sub() balloon = True
        Form.WindowState = FormWindowState.Minimized
        Assert.True(WaitFor(Function() balloon AndAlso Not Form.Visible))
        ' NotifyIcon has no public way to raise a double click, so the protected handler is
        ' invoked through reflection.
        GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        Assert.True(WaitFor(Function() Form.Visible AndAlso Form.WindowState = FormWindowState.Normal))
    End Sub

    <Fact>
    Public Sub AboutDisablesTheFormUntilItsOkCloses()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        Form.Button3.PerformClick()
        ' Single throws unless exactly one about box is open.
        Dim about = Application.OpenForms.OfType(Of AboutBox1)().Single()
        Assert.False(Form.Enabled)
        about.OKButton.PerformClick()
        Assert.True(WaitFor(Function() Form.Enabled AndAlso Not Application.OpenForms.OfType(Of AboutBox1)().Any()))
    End Sub

    <Fact>
    Public Sub ClosingReleasesTheHotkey()
        Start(Saved("GTA: SA", "ALT", "SHIFT", "K"))
        ' Modifier 5 is Alt plus Shift and &H4B is the K key, matching the saved hotkey.
        ' Registration fails while the form holds the combination.
        Assert.False(RegisterHotKey(New IntPtr(1), 1, 5, &H4B))
        Form.Close()
        Assert.True(RegisterHotKey(New IntPtr(1), 1, 5, &H4B))
        ' Releases the combination so it is not left held after the test.
        UnregisterHotKey(New IntPtr(1), 1)
    End Sub
End Class
