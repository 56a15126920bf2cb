' Runs a form that ends a fixed set of game processes when a user-chosen global hotkey is pressed,
' and can hide itself to the tray. Timer1_Tick turns the three combo box texts into the hk1, hk2
' and hk3 fields and re-registers hotkey id 1020 on each tick. WndProc reacts to that id by
' killing every process that matches three hard-coded names. Form1_Load and Button2_Click share
' SPK_Settings.ini, whose six-line layout holds the selected game label and the three key texts.
' Timer2_Tick polls for running games to set the status label and the checked menu item, and that
' check mark decides which "not running" error box WndProc shows.
Imports System.Runtime.InteropServices
Public Class Form1
    ''' <summary>
    ''' RegisterHotKey makes Windows post WM_HOTKEY to this window's queue, with the given id in
    ''' WParam, whenever the modifier and key combination is pressed in any application.
    ''' </summary>
    Declare Auto Function RegisterHotKey Lib "user32" Alias "RegisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Declare Auto Function UnregisterHotKey Lib "user32" Alias "UnregisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean


    ''' <summary>
    ''' These bit values match the Win32 fsModifiers flags that Timer1_Tick picks from the combo boxes.
    ''' </summary>
    <Flags()> _
    Enum HotKeyModifiers As Integer
        MOD_ALT = 1
        MOD_CONTROL = 2
        MOD_SHIFT = 4
        MOD_WIN = 8
    End Enum

    ''' <summary>
    ''' hk1 and hk2 hold modifier bits and hk3 holds a virtual-key code. Timer1_Tick writes all
    ''' three and registration reads them. Each stays 0 until a matching combo text is seen.
    ''' </summary>
    Dim hk1 As Integer
    Dim hk2 As Integer
    Dim hk3 As Integer
    ''' <summary>
    ''' min is 0 while the form may still be hidden on minimize, and -1 once Timer2_Tick has hidden
    ''' it. NotifyIcon1_MouseDoubleClick sets it back to 0.
    ''' </summary>
    Dim min As Integer
    ''' <summary>
    ''' Windows posts this message number for a registered hotkey press, and WndProc compares m.Msg
    ''' against it.
    ''' </summary>
    Private Const WM_HOTKEY As Integer = &H312
#Region "FORM"
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The settings file exists only after Button2_Click has saved it. Without it, the form
        ' defaults to the GtaSanAndreas item and shows a first-run welcome box.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\SPK_Settings.ini") Then
            Dim settingsFile As IO.TextReader = New IO.StreamReader(My.Application.Info.DirectoryPath & "\SPK_Settings.ini")
            Dim lines As New ArrayList
            ' Peek returns -1 at the end of the stream, so every line, blank ones included, is
            ' collected in file order.
            While (settingsFile.Peek <> -1)
                lines.Add(settingsFile.ReadLine())
            End While
            settingsFile.Close()
            Dim game As String = lines(1)
            ComboBox1.SelectedItem = lines(3)
            ComboBox2.SelectedItem = lines(4)
            ComboBox3.SelectedItem = lines(5)
            lines.Clear()
            ' The label text set here is what Button2_Click writes back, so a loaded game survives
            ' the next save unless a menu click or Timer2_Tick replaces it.
            If game = "GTA: 3" Then
                GtaViceCityToolStripMenuItem.Checked = False
                GtaSanAndreasToolStripMenuItem.Checked = False
                ToolStripLabel3.Text = "GTA: 3"
            End If
            If game = "GTA: VC" Then
                GtaViceCityToolStripMenuItem.Checked = True
                GtaSanAndreasToolStripMenuItem.Checked = False
                ToolStripLabel3.Text = "GTA: VC"
            End If
            If game = "GTA: SA" Then
                GtaViceCityToolStripMenuItem.Checked = False
                GtaSanAndreasToolStripMenuItem.Checked = True
                ToolStripLabel3.Text = "GTA: SA"
            End If
            If game = "GTA: IV" Then
                GtaViceCityToolStripMenuItem.Checked = False
                GtaSanAndreasToolStripMenuItem.Checked = False
                GtaIVToolStripMenuItem.Checked = True
                ToolStripLabel3.Text = "GTA: IV"
            End If
        Else
            GtaSanAndreasToolStripMenuItem.Checked = True
            ToolStripLabel3.Text = "GTA: SA"
            MessageBox.Show("Welcome to GTA Process Killer!" & vbNewLine & "Made by Kestrel Labs", "Welcome", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Registers id 1020 with whatever hk1, hk2 and hk3 hold at this point. Timer1_Tick
        ' replaces this registration from the combo boxes on each tick, and that is where the
        ' loaded selections take effect.
        RegisterHotKey(Me.Handle, 1020, hk1 Or hk2, hk3)

    End Sub
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases id 1020 while the window handle still exists, pairing with the registrations
        ' made in Form1_Load and Timer1_Tick.
        UnregisterHotKey(Me.Handle, 1020)

    End Sub
    ''' <summary>
    ''' The base handler runs first, so normal message processing is unchanged. Only WM_HOTKEY
    ''' carrying id 1020 starts the kill sequence.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_HOTKEY Then
            If m.WParam.ToInt32() = 1020 Then
                ' Kill Gta San Andreas
                Dim SA() As Process = Process.GetProcessesByName("gta_sa")
                ' All three process groups are handled on every press, whatever game is checked.
                ' The menu check marks only decide whether an empty result shows a "not running"
                ' box. For example, with the ViceCity item checked and nothing running, only the
                ' Vice City box appears and the other two groups pass silently.
                If SA.Length = 0 Then
                    If GtaSanAndreasToolStripMenuItem.Checked Then
                        MessageBox.Show("GTA San Andreas is not running!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    Dim proc As Process
                    ' MessageBox.Show is modal, so each further Kill waits until the box is
                    ' dismissed. Kill returns before the process has fully exited. A process that has
                    ' already exited, or cannot be ended, gets an error box and the others go on.
                    For Each proc In SA
                        Try
                            proc.Kill()
                            MessageBox.Show("GTA San Andreas process killed!", "Process killed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Next
                End If
                ' Kill Gta Vice City
                Dim VC() As Process = Process.GetProcessesByName("gta-vc")
                If VC.Length = 0 Then
                    If GtaViceCityToolStripMenuItem.Checked Then
                        MessageBox.Show("GTA Vice City is not running!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    Dim proc As Process
                    ' This uses the same per-process loop as above, with one information box for
                    ' each process ended and one error box for each failure.
                    For Each proc In VC
                        Try
                            proc.Kill()
                            MessageBox.Show("GTA Vice City process killed!", "Process killed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Next
                End If
                ' Kill Gta IV
                Dim IV() As Process = Process.GetProcessesByName("GTAIV")
                If IV.Length = 0 Then
                    If GtaIVToolStripMenuItem.Checked Then
                        MessageBox.Show("GTA IV is not running!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    Dim proc As Process
                    For Each proc In IV
                        Try
                            proc.Kill()
                            MessageBox.Show("GTA IV process killed!", "Process killed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Next
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' This runs on every Timer1 tick, so changing a combo box changes the live hotkey without a
    ''' save. The fields are OR'ed: ALT with CONTROL gives 1 Or 2 = 3, while SHIFT in both boxes
    ''' gives 4 Or 4 = 4, a single modifier. Text that matches no branch leaves that field at its
    ''' previous value.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Unregistering first keeps only one combination under id 1020. Registering the same
        ' window and id again without this would keep the old hotkey alongside the new one.
        UnregisterHotKey(Me.Handle, 1020)
        If ComboBox1.Text = "ALT" Then
            hk1 = 0
            hk1 = HotKeyModifiers.MOD_ALT
        End If
        If ComboBox1.Text = "CONTROL" Then
            hk1 = 0
            hk1 = HotKeyModifiers.MOD_CONTROL
        End If
        If ComboBox1.Text = "SHIFT" Then
            hk1 = 0
            hk1 = HotKeyModifiers.MOD_SHIFT
        End If

        If ComboBox2.Text = "ALT" Then
            hk2 = 0
            hk2 = HotKeyModifiers.MOD_ALT
        End If
        If ComboBox2.Text = "CONTROL" Then
            hk2 = 0
            hk2 = HotKeyModifiers.MOD_CONTROL
        End If
        If ComboBox2.Text = "SHIFT" Then
            hk2 = 0
            hk2 = HotKeyModifiers.MOD_SHIFT
        End If

        ' Letters map to Win32 virtual-key codes, which for A to Z equal the uppercase ASCII
        ' codes. For example, "M" gives &H4D, which is 77.
        If ComboBox3.Text = "A" Then
            hk3 = 0
            hk3 = &H41
        End If
        If ComboBox3.Text = "A" Then
            hk3 = 0
            hk3 = &H41
        End If
        If ComboBox3.Text = "B" Then
            hk3 = 0
            hk3 = &H42
        End If
        If ComboBox3.Text = "C" Then
            hk3 = 0
            hk3 = &H43
        End If
        If ComboBox3.Text = "D" Then
            hk3 = 0
            hk3 = &H44
        End If
        If ComboBox3.Text = "E" Then
            hk3 = 0
            hk3 = &H45
        End If
        If ComboBox3.Text = "F" Then
            hk3 = 0
            hk3 = &H46
        End If
        If ComboBox3.Text = "G" Then
            hk3 = 0
            hk3 = &H47
        End If
        If ComboBox3.Text = "H" Then
            hk3 = 0
            hk3 = &H48
        End If
        If ComboBox3.Text = "I" Then
            hk3 = 0
            hk3 = &H49
        End If
        If ComboBox3.Text = "J" Then
            hk3 = 0
            hk3 = &H4A
        End If
        If ComboBox3.Text = "K" Then
            hk3 = 0
            hk3 = &H4B
        End If
        If ComboBox3.Text = "L" Then
            hk3 = 0
            hk3 = &H4C
        End If
        If ComboBox3.Text = "M" Then
            hk3 = 0
            hk3 = &H4D
        End If
        If ComboBox3.Text = "N" Then
            hk3 = 0
            hk3 = &H4E
        End If
        If ComboBox3.Text = "O" Then
            hk3 = 0
            hk3 = &H4F
        End If
        If ComboBox3.Text = "P" Then
            hk3 = 0
            hk3 = &H50
        End If
        If ComboBox3.Text = "Q" Then
            hk3 = 0
            hk3 = &H51
        End If
        If ComboBox3.Text = "R" Then
            hk3 = 0
            hk3 = &H52
        End If
        If ComboBox3.Text = "S" Then
            hk3 = 0
            hk3 = &H53
        End If
        If ComboBox3.Text = "T" Then
            hk3 = 0
            hk3 = &H54
        End If
        If ComboBox3.Text = "U" Then
            hk3 = 0
            hk3 = &H55
        End If
        If ComboBox3.Text = "V" Then
            hk3 = 0
            hk3 = &H56
        End If
        If ComboBox3.Text = "W" Then
            hk3 = 0
            hk3 = &H57
        End If
        If ComboBox3.Text = "X" Then
            hk3 = 0
            hk3 = &H58
        End If
        If ComboBox3.Text = "Y" Then
            hk3 = 0
            hk3 = &H59
        End If
        If ComboBox3.Text = "Z" Then
            hk3 = 0
            hk3 = &H5A
        End If
        ' The remaining names use the standard Win32 virtual-key codes for those keys, such as
        ' &H1B for Escape and &H70 to &H78 for F1 to F9.
        If ComboBox3.Text = "Escape" Then
            hk3 = 0
            hk3 = &H1B
        End If
        If ComboBox3.Text = "End" Then
            hk3 = 0
            hk3 = &H23
        End If
        If ComboBox3.Text = "Enter" Then
            hk3 = 0
            hk3 = &HD
        End If
        If ComboBox3.Text = "Home" Then
            hk3 = 0
            hk3 = &H24
        End If
        If ComboBox3.Text = "Insert" Then
            hk3 = 0
            hk3 = &H2D
        End If
        If ComboBox3.Text = "Delete" Then
            hk3 = 0
            hk3 = &H2E
        End If
        If ComboBox3.Text = "PageDown" Then
            hk3 = 0
            hk3 = &H22
        End If
        If ComboBox3.Text = "PageUP" Then
            hk3 = 0
            hk3 = &H21
        End If
        If ComboBox3.Text = "F1" Then
            hk3 = 0
            hk3 = &H70
        End If
        If ComboBox3.Text = "F2" Then
            hk3 = 0
            hk3 = &H71
        End If
        If ComboBox3.Text = "F3" Then
            hk3 = 0
            hk3 = &H72
        End If
        If ComboBox3.Text = "F4" Then
            hk3 = 0
            hk3 = &H73
        End If
        If ComboBox3.Text = "F5" Then
            hk3 = 0
            hk3 = &H74
        End If
        If ComboBox3.Text = "F6" Then
            hk3 = 0
            hk3 = &H75
        End If
        If ComboBox3.Text = "F7" Then
            hk3 = 0
            hk3 = &H76
        End If
        If ComboBox3.Text = "F8" Then
            hk3 = 0
            hk3 = &H77
        End If
        If ComboBox3.Text = "F9" Then
            hk3 = 0
            hk3 = &H78
        End If

        ' Both modifier fields are merged into one fsModifiers value before the key is registered
        ' under id 1020.
        RegisterHotKey(Me.Handle, 1020, hk1 Or hk2, hk3)

    End Sub

    ''' <summary>
    ''' A save needs all three combo texts. The file gets the six lines Form1_Load reads back, with
    ''' the game label taken from ToolStripLabel3 and no trailing newline.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ComboBox1.Text = "" Or ComboBox2.Text = "" Or ComboBox3.Text = "" Then
            MessageBox.Show("Hotkey(s) missing...", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim settings As String = "[GTA]" & vbNewLine & ToolStripLabel3.Text & vbNewLine & "[KEYS]" & vbNewLine & ComboBox1.Text & vbNewLine & ComboBox2.Text & vbNewLine & ComboBox3.Text
            ' WriteAllText replaces any existing settings file in the application directory.
            IO.File.WriteAllText(My.Application.Info.DirectoryPath & "\SPK_Settings.ini", settings)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Exiting through this button is allowed only once a settings file exists, and End then stops
    ''' the application at once.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If IO.File.Exists(My.Application.Info.DirectoryPath & "\SPK_Settings.ini") Then
            End
        Else
            MessageBox.Show("Save the settings first...", "Close", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub Gta3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GtaViceCityToolStripMenuItem.Checked = False
        GtaSanAndreasToolStripMenuItem.Checked = False
        ToolStripLabel3.Text = "GTA: 3"
    End Sub

    ''' <summary>
    ''' Each game menu handler checks its own item, clears the others and sets ToolStripLabel3.
    ''' Button2_Click saves that text and Form1_Load matches it.
    ''' </summary>
    Private Sub GtaViceCityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GtaViceCityToolStripMenuItem.Click
        GtaIVToolStripMenuItem.Checked = False
        GtaViceCityToolStripMenuItem.Checked = True
        GtaSanAndreasToolStripMenuItem.Checked = False
        ToolStripLabel3.Text = "GTA: VC"
    End Sub

    Private Sub GtaSanAndreasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GtaSanAndreasToolStripMenuItem.Click
        GtaViceCityToolStripMenuItem.Checked = False
        GtaSanAndreasToolStripMenuItem.Checked = True
        GtaIVToolStripMenuItem.Checked = False
        ToolStripLabel3.Text = "GTA: SA"
    End Sub

    Private Sub GtaIVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GtaViceCityToolStripMenuItem.Checked = False
        GtaSanAndreasToolStripMenuItem.Checked = False
        ToolStripLabel3.Text = "GTA: IV"
    End Sub

    ''' <summary>
    ''' Each tick does two jobs: it hides the form to the tray when minimized, and it refreshes the
    ''' status from the running processes.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Minimize Form
        If min = 0 Then
            ' The first tick that sees the window minimized hides it and shows a balloon for 5000
            ' ms. Setting min to -1 stops this from repeating until the tray double-click restores
            ' the window and resets min.
            If Me.WindowState = FormWindowState.Minimized Then
                min = -1
                Me.Hide()
                NotifyIcon1.ShowBalloonTip(5000)
            Else
                min = 0
            End If
        Else
            If Me.WindowState = FormWindowState.Minimized Then
                min = -1
            End If
        End If

        ' Check the program status
        Dim VC() As Process = Process.GetProcessesByName("gta-vc")
        ' Each missing process writes the "not found" text and each running one later overwrites
        ' it. The checks run in the order gta-vc, gta_sa, GTAIV, so the last running game wins.
        ' For example, with gta_sa and GTAIV both running, the label ends as "Gta IV Running..."
        ' and the GtaIV item stays checked.
        If VC.Length = 0 Then
            ToolStripLabel2.Text = "Gta Process not found..."
        End If
        Dim SA() As Process = Process.GetProcessesByName("gta_sa")
        If SA.Length = 0 Then
            ToolStripLabel2.Text = "Gta Process not found..."
        End If
        Dim IV() As Process = Process.GetProcessesByName("GTAIV")
        If IV.Length = 0 Then
            ToolStripLabel2.Text = "Gta Process not found..."
        End If
        Dim VC2() As Process = Process.GetProcessesByName("gta-vc")
        If VC2.Length <> 0 Then
            ToolStripLabel2.Text = "Gta VC Running..."
            ' Changing the checked item here also changes which "not running" boxes WndProc shows
            ' and which label Button2_Click would save.
            GtaViceCityToolStripMenuItem.Checked = True
            GtaSanAndreasToolStripMenuItem.Checked = False
            GtaIVToolStripMenuItem.Checked = False
            ToolStripLabel3.Text = "GTA: VC"
        End If
        Dim SA2() As Process = Process.GetProcessesByName("gta_sa")
        If SA2.Length <> 0 Then
            ToolStripLabel2.Text = "Gta SA Running..."
            GtaViceCityToolStripMenuItem.Checked = False
            GtaSanAndreasToolStripMenuItem.Checked = True
            GtaIVToolStripMenuItem.Checked = False
            ToolStripLabel3.Text = "GTA: SA"
        End If
        Dim IV2() As Process = Process.GetProcessesByName("GTAIV")
        If IV2.Length <> 0 Then
            ToolStripLabel2.Text = "Gta IV Running..."
            GtaViceCityToolStripMenuItem.Checked = False
            GtaSanAndreasToolStripMenuItem.Checked = False
            GtaIVToolStripMenuItem.Checked = True
            ToolStripLabel3.Text = "GTA: IV"
        End If
    End Sub

    ''' <summary>
    ''' Restores the hidden window and resets min to 0, so Timer2_Tick hides it again on the next
    ''' minimize.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        min = 0
    End Sub

    ''' <summary>
    ''' Show does not block, so this form remains disabled after the call returns, until some code
    ''' sets Enabled back to True.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Enabled = False
        AboutBox1.Show()
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Handles the GtaIV item's Click: it checks that item, clears the other two game items and
    ''' sets the label that a save will store.
    ''' </summary>
    Private Sub GtaIVToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GtaIVToolStripMenuItem.Click
        GtaViceCityToolStripMenuItem.Checked = False
        GtaSanAndreasToolStripMenuItem.Checked = False
        GtaIVToolStripMenuItem.Checked = True
        ToolStripLabel3.Text = "GTA: IV"
    End Sub
End Class
