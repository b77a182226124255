' Keeps up to three external programs running. Each slot holds a program path, a start-at-launch
' flag, a check interval in seconds and optional working-set limits in MB. A timer per slot
' restarts its program, or reboots Windows when the reboot option is on, if the program is missing
' or outside its limits. One set of controls edits whichever slot CurMenu selects: AddItems copies
' that slot's values into the controls and re-arms the timers, and the controls' change handlers
' write edits back. Settings persist as a 21-line text config whose path, or the marker X when
' none is chosen, is remembered in a .sav file in the program's folder.
Imports System.IO
Imports Microsoft.Win32

Public Class Form1
    ''' <summary>
    ''' Mirrors the Win32 LUID, a 64-bit identifier split into two 32-bit halves, so size and field
    ''' order must stay as they are for LookupPrivilegeValue to fill it.
    ''' </summary>
    Private Structure LUID
        Dim UsedPart As Integer
        Dim IgnoredForNowHigh32BitPart As Integer
    End Structure

    ''' <summary>
    ''' Laid out as a TOKEN_PRIVILEGES holding exactly one privilege entry (count, LUID,
    ''' attributes), which is all AdjustToken passes; changing the fields changes what
    ''' AdjustTokenPrivileges reads.
    ''' </summary>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim TheLuid As LUID
        Dim Attributes As Integer
    End Structure

    Public IsRegistered As Object = False
    ''' <summary>
    ''' Raised to ask for another form; Load and the Register menu raise it with form4 when
    ''' Security.CheckReg reports "die" or, for the menu, "False".
    ''' </summary>
    Public Event switchTo(ByVal sender As System.Windows.Forms.Form, ByVal formName As MyApplication.MyForms)
    ''' <summary>
    ''' Created in Load rather than placed on the form; WithEvents lets the restore handler also
    ''' handle its DoubleClick.
    ''' </summary>
    Public WithEvents TrayIcon As NotifyIcon
    ''' <summary>
    ''' True while the window is on screen; SizeChanged clears it on minimize so the hide-to-tray
    ''' step runs once, and restoring from the tray sets it again.
    ''' </summary>
    Dim IsShown As Boolean
    ''' <summary>
    ''' Gates CheckBox1's handler. AddItems sets it True at its end, and opening a config sets it
    ''' False first, so loading a config's reboot flag does not pop the warning.
    ''' </summary>
    Public Popup As Boolean = False
    ''' <summary>
    ''' Processes started at launch. The monitors find programs by process name, not through these
    ''' references.
    ''' </summary>
    Public Process1 As Process
    Public Process2 As Process
    Public Process3 As Process
    ''' <summary>
    ''' Set in Load only when the license check returns neither "die" nor "False"; New uses it to
    ''' decide whether the slot 2 and 3 buttons stay usable.
    ''' </summary>
    Public SVRDR As Boolean = False
    Private Const EWX_SHUTDOWN = 1
    Private Const EWX_FORCE = 4
    Private Const EWX_REBOOT As Short = 2

    Private Declare Function ExitWindowsEx Lib "user32" (ByVal dwOptions As Integer, ByVal dwReserved As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Integer
    Private Declare Function LookupPrivilegeValue Lib "advapi32" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As Integer
    Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As Integer, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As Integer) As Integer

    ''' <summary>
    ''' Every close path saves; with no config chosen yet this opens the save dialog through
    ''' NewFile.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Copies the embedded resource named "Template." plus file into a file of that name in the
    ''' current folder, in 1 KB reads until Read returns 0. The name must match an embedded
    ''' resource, otherwise GetManifestResourceStream returns Nothing and the first Read throws.
    ''' </summary>
    Public Sub ResToFile(ByVal file As String)
        Dim Bytes() As Byte
        'get embedded resource
        Dim ResStream As System.IO.Stream
        ResStream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Template." & file)
        'create an empty file stream for the resource
        Dim FileStream As New System.IO.FileStream(file, IO.FileMode.Create, IO.FileAccess.Write)
        Dim BufferSize As Integer = 1024
        ReDim Bytes(BufferSize - 1)
        ' Read may return fewer bytes than asked; only that count is written, so a final partial
        ' block of 300 bytes writes 300, not 1024.
        BufferSize = ResStream.Read(Bytes, 0, BufferSize)
        Do Until BufferSize = 0
            FileStream.Write(Bytes, 0, BufferSize)
            BufferSize = ResStream.Read(Bytes, 0, BufferSize)
        Loop
        file = Nothing
        BufferSize = Nothing
        Bytes = Nothing
        ResStream.Close()
        FileStream.Close()
        ResStream = Nothing
        FileStream = Nothing
    End Sub

    ''' <summary>
    ''' Order matters: the working folder is set before any relative file name is used, the license
    ''' check runs before settings load, and settings are loaded before AddItems copies them into
    ''' the controls and timers.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ExecutingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        ' Cuts the executable path at its last separator. For "C:\App\x.exe", InStrRev gives 7
        ' (1-based), so Substring(0, 6) yields "C:\App" without the trailing separator.
        Dim PresentAppPath As String = ExecutingAssembly.Location.Substring(0, InStrRev(ExecutingAssembly.Location, Path.DirectorySeparatorChar) - 1)
        ' Makes the help file, the .sav file and the extracted resource resolve beside the
        ' executable even when started from elsewhere, such as from the Run key at logon.
        ChDir(PresentAppPath)
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Dim FileExists As Boolean
        Dim HelpExists As Boolean

        CurMenu = 1
        Security.FileInfo()

        ' CheckReg is called again in the ElseIf, so it can run twice; any result other than "die"
        ' or "False" is treated as registered.
        If Security.CheckReg = "die" Then
            MsgBox("To continue using ServerLoader you must purchase a copy")
            RaiseEvent switchTo(Me, MyApplication.MyForms.form4)
            Exit Sub
        ElseIf Security.CheckReg = "False" Then
            ' Unregistered mode runs Security.Times and disables the slot 2 and 3 buttons.
            MsgBox("You are running the shareware version of ServerLoader" & vbCr & vbCr & "You will only be able to run this program 50 times" & vbCr & "You are limited to one program and 24 hours of uptime" & vbCr & vbCr & "Please visit www.lorvilia.example on information how to register")
            Security.Times()
            Button3.Enabled = False
            Button4.Enabled = False
        Else
            ' Registered mode stops Monitor4, whose Tick ends the application.
            SVRDR = True
            Monitor4.Enabled = False
        End If
        ' Extracts the help file from the resources only when it is not already present.
        HelpExists = System.IO.File.Exists("ServerLoader.chm")
        If HelpExists = False Then
            ResToFile("ServerLoader.chm")
        End If

        ' From here on any failing statement is skipped, so a missing or unreadable config, or a
        ' program path that cannot start, lets Load carry on.
        On Error Resume Next
        FileExists = System.IO.File.Exists("ServerLoader.sav")

        ' First run: the .sav file is created holding X, the marker for no config chosen.
        If FileExists = False Then
            sw = File.CreateText("ServerLoader.sav")
            sw.WriteLine("X")
            sw.Close()
        End If
        sr = File.OpenText("ServerLoader.sav")
        ' Only the first line of the .sav file is used: the config path or X.
        ConfigName = sr.ReadLine()
        sr.Close()
        ' A command-line config path overrides the remembered one for this run; it is not written
        ' back to the .sav file here.
        If CommandArgs <> "" Then
            ConfigName = CommandArgs
        End If
        ' X means no config, so the current values stay in place.
        If ConfigName <> "X" Then
            OpenSettings()
        End If
        TrayIcon = New NotifyIcon
        IsShown = True
        With TrayIcon
            ' Stays hidden until the window is minimized; SizeChanged shows it.
            .Visible = False
            .Icon = Icon
            .Text = "Aplication Running..."
            .ContextMenuStrip = IconMenu
        End With
        ' Copies the loaded values into the controls and arms the timer of every slot that has a
        ' program path.
        AddItems()
        ' Setting WindowState here fires SizeChanged, which, with IsShown already True, hides the
        ' form to the tray.
        If Minimized = True Then
            WindowState = FormWindowState.Minimized
        End If
        ' Only slots marked to start at launch are started now; the others wait for their
        ' monitor's first tick, which starts the program or reboots if it finds no matching
        ' process.
        If Start1 = True And Program1 <> "" Then
            Process1 = Process.Start(Program1)
        End If
        If Start2 = True And Program2 <> "" Then
            Process2 = Process.Start(Program2)
        End If
        If Start3 = True And Program3 <> "" Then
            Process3 = Process.Start(Program3)
        End If


    End Sub

    ''' <summary>
    ''' Saves the current config before clearing, so with no config chosen yet the save dialog
    ''' appears first. Afterwards X goes into the .sav file and every slot returns to the defaults
    ''' OpenSettings substitutes for zeros: 3600 seconds, limits 1 to 999999 MB.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        SaveSettings()
        MsgBox("New File Created")
        ConfigName = "X"
        Dim sw As StreamWriter
        sw = File.CreateText("ServerLoader.sav")
        sw.WriteLine("X")
        sw.Close()
        Reboot = False
        Minimized = False
        ' Unchecking fires CheckBox5's handler, which removes the Run registry value.
        CheckBox5.Checked = False
        CurMenu = 1
        Program1 = ""
        Start1 = False
        Interval1 = 3600
        Memory1 = False
        MemoryMin1 = 1
        MemoryMax1 = 999999
        Program2 = ""
        Start2 = False
        Interval2 = 3600
        Memory2 = False
        MemoryMin2 = 1
        MemoryMax2 = 999999
        Program3 = ""
        Start3 = False
        Interval3 = 3600
        Memory3 = False
        MemoryMin3 = 1
        MemoryMax3 = 999999
        ' Without SVRDR, slots 2 and 3 stay unavailable after New.
        If SVRDR = True Then
            Button2.Enabled = False
            Button3.Enabled = True
            Button4.Enabled = True
        Else
            Button2.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
        End If
        AddItems()
    End Sub

    ''' <summary>
    ''' Asks for a config path and records it in the .sav file. On cancel ConfigName keeps its value
    ''' and that is written back unchanged, so a cancelled first save leaves X.
    ''' </summary>
    Private Sub NewFile()
        Dim Dialog As New SaveFileDialog
        Dim sw As StreamWriter
        Dialog.InitialDirectory = CurDir("C")
        Dialog.Filter = "Configuration File (*.cfg)|*.cfg"
        Dialog.FilterIndex = 2
        Dialog.RestoreDirectory = True
        ' With no overwrite prompt, choosing an existing .cfg replaces it on the next save.
        Dialog.OverwritePrompt = False
        If Dialog.ShowDialog() = DialogResult.OK Then
            ConfigName = Dialog.FileName
        End If
        sw = File.CreateText("ServerLoader.sav")
        sw.WriteLine(ConfigName)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes 21 lines in a fixed order: reboot, minimized, run-at-logon, three paths, three start
    ''' flags, three intervals, three memory flags, three minimums, three maximums. OpenSettings
    ''' reads them back by position, so both lists must change together.
    ''' </summary>
    Private Sub SaveSettings()
        If ConfigName = "X" Then
            NewFile()
        End If
        ' Write failures are skipped silently, so a failed save can leave a partial file.
        On Error Resume Next
        ' Checked again because NewFile may have been cancelled, leaving X, in which case nothing
        ' is written.
        If ConfigName <> "X" Then
            Dim sw As StreamWriter
            sw = File.CreateText(ConfigName)
            sw.WriteLine(Reboot)
            sw.WriteLine(Minimized)
            sw.WriteLine(CheckBox5.Checked)
            sw.WriteLine(Program1)
            sw.WriteLine(Program2)
            sw.WriteLine(Program3)
            sw.WriteLine(Start1)
            sw.WriteLine(Start2)
            sw.WriteLine(Start3)
            sw.WriteLine(Interval1)
            sw.WriteLine(Interval2)
            sw.WriteLine(Interval3)
            sw.WriteLine(Memory1)
            sw.WriteLine(Memory2)
            sw.WriteLine(Memory3)
            sw.WriteLine(MemoryMin1)
            sw.WriteLine(MemoryMin2)
            sw.WriteLine(MemoryMin3)
            sw.WriteLine(MemoryMax1)
            sw.WriteLine(MemoryMax2)
            sw.WriteLine(MemoryMax3)
            sw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Booleans come back from the "True"/"False" text written by SaveSettings. A stored 0 is
    ''' replaced with the same defaults that New uses. An interval of 0 would give Timer.Interval 0,
    ''' which it does not accept. A line that does not convert keeps the current value.
    ''' </summary>
    Private Sub OpenSettings()
        ' Errors are skipped line by line, so a short file leaves the remaining values unchanged,
        ' and a missing file leaves every value unchanged.
        On Error Resume Next
        Dim sr As StreamReader
        sr = File.OpenText(ConfigName)
        Reboot = sr.ReadLine
        Minimized = sr.ReadLine
        ' Setting the checkbox fires its handler, so loading a config also adds or removes the Run
        ' registry value.
        CheckBox5.Checked = sr.ReadLine
        Program1 = sr.ReadLine
        Program2 = sr.ReadLine
        Program3 = sr.ReadLine
        Start1 = sr.ReadLine
        Start2 = sr.ReadLine
        Start3 = sr.ReadLine
        Interval1 = sr.ReadLine
        Interval2 = sr.ReadLine
        Interval3 = sr.ReadLine
        If Interval1 = 0 Then
            Interval1 = 3600
        End If
        If Interval2 = 0 Then
            Interval2 = 3600
        End If
        If Interval3 = 0 Then
            Interval3 = 3600
        End If
        Memory1 = sr.ReadLine
        Memory2 = sr.ReadLine
        Memory3 = sr.ReadLine
        MemoryMin1 = sr.ReadLine
        MemoryMin2 = sr.ReadLine
        MemoryMin3 = sr.ReadLine
        If MemoryMin1 = 0 Then
            MemoryMin1 = 1
        End If
        If MemoryMin2 = 0 Then
            MemoryMin2 = 1
        End If
        If MemoryMin3 = 0 Then
            MemoryMin3 = 1
        End If
        MemoryMax1 = sr.ReadLine
        MemoryMax2 = sr.ReadLine
        MemoryMax3 = sr.ReadLine
        If MemoryMax1 = 0 Then
            MemoryMax1 = 999999
        End If
        If MemoryMax2 = 0 Then
            MemoryMax2 = 999999
        End If
        If MemoryMax3 = 0 Then
            MemoryMax3 = 999999
        End If
        sr.Close()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSettings()
    End Sub

    ''' <summary>
    ''' NewFile runs first so the settings land in the newly chosen file; on cancel SaveSettings
    ''' uses the current name and prompts again if that is still X.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        NewFile()
        SaveSettings()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub VersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionToolStripMenuItem.Click
        MsgBox("ServerLoader" & vbCr & "Version 1.00" & vbCr & vbCr & "Created by: lorvilia" & vbCr & "Website: www.lorvilia.example")
    End Sub

    ''' <summary>
    ''' Uses the same license states as Load: both "False" and "die" lead to form4.
    ''' </summary>
    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        If Security.CheckReg = "False" Or Security.CheckReg = "die" Then
            RaiseEvent switchTo(Me, MyApplication.MyForms.form4)
        Else
            MsgBox("This software is registred to:" & vbCr & Security.GetInfo)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        ' Relies on the working folder set in Load, where the help file was extracted; the file
        ' opens in its associated viewer.
        System.Diagnostics.Process.Start("ServerLoader.chm")
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' The current config is saved before another is chosen. On cancel, the current one, if any, is
        ' reloaded.
        SaveSettings()
        Dim Dialog As New OpenFileDialog
        Dim sw As StreamWriter
        Dialog.InitialDirectory = CurDir("C")
        Dialog.Filter = "Configuration File (*.cfg)|*.cfg"
        Dialog.FilterIndex = 2
        Dialog.RestoreDirectory = True
        If Dialog.ShowDialog() = DialogResult.OK Then
            ConfigName = Dialog.FileName
        End If
        ' The .sav file is rewritten even on cancel, with the unchanged name.
        sw = File.CreateText("ServerLoader.sav")
        sw.WriteLine(ConfigName)
        sw.Close()
        ' Returns to slot 1 with the same button states Button2_Click sets.
        CurMenu = 1
        Button2.Enabled = False
        Button3.Enabled = True
        Button4.Enabled = True
        ' Cleared before AddItems so setting CheckBox1 from the loaded reboot flag shows no
        ' warning; AddItems sets it True again.
        Popup = False
        If ConfigName <> "X" Then
            OpenSettings()
        End If
        AddItems()
    End Sub

    ''' <summary>
    ''' While Popup is False the box can be set from settings without touching Reboot or showing the
    ''' message.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Popup = True Then
            If CheckBox1.Checked = True Then
                MsgBox("If you are running Windows XP you will want to make it so you login when you reboot, go Start -> Run -> type in: control userpasswords2 then uncheck the box next to 'Users must enter a user name and password to use this computer'. Caution as this may comprise system security")
            End If
            Reboot = CheckBox1.Checked
        End If
    End Sub

    ''' <summary>
    ''' Tray double-click and the tray menu's open item both restore the window and hide the tray
    ''' icon.
    ''' </summary>
    Private Sub OpenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem1.Click, TrayIcon.DoubleClick
        WindowState = FormWindowState.Normal
        Show()
        IsShown = True
        TrayIcon.Visible = False
    End Sub

    ''' <summary>
    ''' Quit from the tray menu. Hiding the icon first keeps it from lingering in the notification
    ''' area; Close runs FormClosing, which saves, and End then stops the program.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        TrayIcon.Visible = False
        Me.Close()
        End
    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' IsShown keeps this from repeating when further size events arrive while minimized.
        If IsShown And WindowState = FormWindowState.Minimized Then
            IsShown = False
            Hide()
            TrayIcon.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Adds or removes a value under the current user's Run key, so the executable starts at logon.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            AddCurrentKey("ServerLoader", Reflection.Assembly.GetEntryAssembly().Location)
        Else
            RemoveCurrentKey("ServerLoader")
        End If
    End Sub

    Private Sub AddCurrentKey(ByVal name As String, ByVal path As String)
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        key.SetValue(name, path)
        key.Close()
    End Sub
    Private Sub RemoveCurrentKey(ByVal name As String)
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' False means a missing value raises no error.
        key.DeleteValue(name, False)
        key.Close()
    End Sub

    ''' <summary>
    ''' Seconds between checks for the current slot, 1 to 1000000. VB converts the text for the
    ''' comparison; non-numeric or empty text raises an error and jumps to ErrorMsg. The upper bound
    ''' keeps Interval * 1000 inside Integer: 1000000 seconds gives 1,000,000,000 ms.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        On Error GoTo ErrorMsg
        If TextBox4.Text > 0 And TextBox4.Text < 1000001 Then
            If CurMenu = 1 Then
                Interval1 = TextBox4.Text
                Monitor1.Interval = Interval1 * 1000
            ElseIf CurMenu = 2 Then
                Interval2 = TextBox4.Text
                Monitor2.Interval = Interval2 * 1000
            ElseIf CurMenu = 3 Then
                Interval3 = TextBox4.Text
                Monitor3.Interval = Interval3 * 1000
            End If
        Else
' Resetting the text fires this handler again with 3600, which passes and stores 3600 for the
' current slot before the message shows. TextChanged runs on each keystroke, so clearing the box
' resets it at once.
ErrorMsg:
            TextBox4.Text = 3600
            MsgBox("Please Select a Number in between 1 and 1000000", , "ServerLoader")
        End If
    End Sub

    ''' <summary>
    ''' Switching slots saves the whole config first, then AddItems reloads the shared controls from
    ''' the newly selected slot.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        CurMenu = 1
        Button2.Enabled = False
        Button3.Enabled = True
        Button4.Enabled = True
        SaveSettings()
        AddItems()
    End Sub

    ''' <summary>
    ''' Same as Button2_Click, selecting slot 2.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        CurMenu = 2
        Button2.Enabled = True
        Button3.Enabled = False
        Button4.Enabled = True
        SaveSettings()
        AddItems()
    End Sub

    ''' <summary>
    ''' Same as Button2_Click, selecting slot 3.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        CurMenu = 3
        Button2.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = False
        SaveSettings()
        AddItems()
    End Sub

    ''' <summary>
    ''' Copies Reboot, Minimized and the current slot's values into the shared controls, then
    ''' re-arms all three timers. Each assignment fires that control's change handler, which writes
    ''' the same value back into the current slot, so CurMenu must be set before this runs.
    ''' </summary>
    Sub AddItems()
        ' Errors are skipped, so a timer interval that cannot be set leaves that timer's interval
        ' as it was.
        On Error Resume Next
        ' Stopping all timers first means each re-enabled timer starts a fresh full interval, and
        ' a slot whose path is empty stays stopped.
        Monitor1.Enabled = False
        Monitor2.Enabled = False
        Monitor3.Enabled = False

        ' CheckBox5 is not refreshed here; OpenSettings and New set it.
        CheckBox1.Checked = Reboot
        CheckBox4.Checked = Minimized
        If CurMenu = 1 Then
            TextBox1.Text = Program1
            CheckBox3.Checked = Start1
            TextBox4.Text = Interval1
            CheckBox2.Checked = Memory1
            If Memory1 = False Then
                TextBox2.Enabled = False
                TextBox3.Enabled = False
            Else
                TextBox2.Enabled = True
                TextBox3.Enabled = True

            End If
            TextBox2.Text = MemoryMin1
            TextBox3.Text = MemoryMax1
        ElseIf CurMenu = 2 Then
            TextBox1.Text = Program2
            CheckBox3.Checked = Start2
            TextBox4.Text = Interval2
            CheckBox2.Checked = Memory2
            If Memory2 = False Then
                TextBox2.Enabled = False
                TextBox3.Enabled = False
            Else
                TextBox2.Enabled = True
                TextBox3.Enabled = True
            End If
            TextBox2.Text = MemoryMin2
            TextBox3.Text = MemoryMax2
        ElseIf CurMenu = 3 Then
            TextBox1.Text = Program3
            CheckBox3.Checked = Start3
            TextBox4.Text = Interval3
            CheckBox2.Checked = Memory3
            If Memory3 = False Then
                TextBox2.Enabled = False
                TextBox3.Enabled = False
            Else
                TextBox2.Enabled = True
                TextBox3.Enabled = True
            End If
            TextBox2.Text = MemoryMin3
            TextBox3.Text = MemoryMax3
        End If
        ' Seconds to milliseconds: the default 3600 becomes 3,600,000 ms, one hour.
        Monitor1.Interval = Interval1 * 1000
        Monitor2.Interval = Interval2 * 1000
        Monitor3.Interval = Interval3 * 1000
        If Program1 <> "" Then
            Monitor1.Enabled = True
        End If
        If Program2 <> "" Then
            Monitor2.Enabled = True
        End If
        If Program3 <> "" Then
            Monitor3.Enabled = True
        End If
        ' From now on, CheckBox1 changes are treated as the user's.
        Popup = True
    End Sub

    ''' <summary>
    ''' Lower working-set limit in MB for the current slot, with the same range and error path as
    ''' TextBox4; an invalid entry resets to 1.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        On Error GoTo ErrorMsg
        If TextBox2.Text > 0 And TextBox2.Text < 1000001 Then
            If CurMenu = 1 Then
                MemoryMin1 = TextBox2.Text
            ElseIf CurMenu = 2 Then
                MemoryMin2 = TextBox2.Text
            ElseIf CurMenu = 3 Then
                MemoryMin3 = TextBox2.Text
            End If
        Else
ErrorMsg:
            TextBox2.Text = 1
            MsgBox("Please Select a Number in between 1 and 1000000", , "ServerLoader")
        End If
    End Sub

    ''' <summary>
    ''' Upper working-set limit in MB; an invalid entry resets to 999999.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        On Error GoTo ErrorMsg
        If TextBox3.Text > 0 And TextBox3.Text < 1000001 Then
            If CurMenu = 1 Then
                MemoryMax1 = TextBox3.Text
            ElseIf CurMenu = 2 Then
                MemoryMax2 = TextBox3.Text
            ElseIf CurMenu = 3 Then
                MemoryMax3 = TextBox3.Text
            End If
        Else
ErrorMsg:
            TextBox3.Text = 999999
            MsgBox("Please Select a Number in between 1 and 1000000", , "ServerLoader")
        End If
    End Sub

    ''' <summary>
    ''' The min and max boxes are editable only while the memory check is on for this slot.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CurMenu = 1 Then
            Memory1 = CheckBox2.Checked
        ElseIf CurMenu = 2 Then
            Memory2 = CheckBox2.Checked
        ElseIf CurMenu = 3 Then
            Memory3 = CheckBox2.Checked
        End If
        If CheckBox2.Checked = True Then
            TextBox2.Enabled = True
            TextBox3.Enabled = True
        Else
            TextBox2.Enabled = False
            TextBox3.Enabled = False
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        Minimized = CheckBox4.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CurMenu = 1 Then
            Start1 = CheckBox3.Checked
        ElseIf CurMenu = 2 Then
            Start2 = CheckBox3.Checked
        ElseIf CurMenu = 3 Then
            Start3 = CheckBox3.Checked
        End If
    End Sub

    ''' <summary>
    ''' Browses for an executable; putting the path in TextBox1 fires its handler, which stores it
    ''' in the current slot.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Dialog As New OpenFileDialog

        Dialog.InitialDirectory = CurDir("C")
        Dialog.Filter = "Applications (*.exe)|*.exe"
        Dialog.FilterIndex = 2
        Dialog.Multiselect = False
        Dialog.RestoreDirectory = True
        If Dialog.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = Dialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' The slot's timer is not re-armed here; AddItems does that, for example after switching
    ''' slots.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If CurMenu = 1 Then
            Program1 = TextBox1.Text
        ElseIf CurMenu = 2 Then
            Program2 = TextBox1.Text
        ElseIf CurMenu = 3 Then
            Program3 = TextBox1.Text
        End If
    End Sub

    Public Sub SystemBoot()
        AdjustToken()
        ' Flags 1 Or 2 Or 4 = 7, a forced reboot: other programs are closed without waiting for
        ' them. ExitWindowsEx needs SeShutdownPrivilege enabled in this process's token, so
        ' AdjustToken must run first.
        ExitWindowsEx(EWX_SHUTDOWN Or EWX_REBOOT Or EWX_FORCE, &HFFFF)
    End Sub

    ''' <summary>
    ''' Enables SeShutdownPrivilege in this process's token: it opens the token with adjust and
    ''' query rights, looks up the privilege's LUID, then passes a one-entry TOKEN_PRIVILEGES marked
    ''' enabled. The previous state goes into a throwaway structure sized with Len.
    ''' </summary>
    Private Sub AdjustToken()
        Dim hdlProcessHandle As Integer
        Dim hdlTokenHandle As Integer
        Dim tmpLuid As LUID
        Dim tkp As TOKEN_PRIVILEGES
        Dim tkpNewButIgnored As TOKEN_PRIVILEGES
        Dim lBufferNeeded As Integer
        Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Const TOKEN_QUERY = &H8
        Const SE_PRIVILEGE_ENABLED As Integer = &H2

        hdlProcessHandle = GetCurrentProcess()

        OpenProcessToken(hdlProcessHandle, (TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY), hdlTokenHandle)

        LookupPrivilegeValue("", "SeShutdownPrivilege", tmpLuid)

        tkp.PrivilegeCount = 1
        tkp.TheLuid = tmpLuid
        tkp.Attributes = SE_PRIVILEGE_ENABLED

        ' DisableAllPrivileges is 0, so only the listed privilege changes.
        AdjustTokenPrivileges(hdlTokenHandle, 0, tkp, Len(tkpNewButIgnored),
                                tkpNewButIgnored, lBufferNeeded)
    End Sub

    ''' <summary>
    ''' Scans every process whose name matches the slot's executable. With the memory check on, a
    ''' working set below MemoryMin1 or above MemoryMax1 MB has the process killed and the program
    ''' started again, or reboots when Reboot is on; finding no match starts the program, or
    ''' reboots.
    ''' </summary>
    Private Sub Monitor1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Monitor1.Tick
        Dim hProcess1 As Process
        Dim ProgramName As String
        Dim IsRunning As Boolean = False
        If Program1 = "" Then
            Exit Sub
        End If
        ' Process.ProcessName has no folder or extension. For example "C:\Srv\game.exe" becomes "game".
        ProgramName = Path.GetFileNameWithoutExtension(Program1)
        For Each hProcess1 In Process.GetProcesses
            'check to see if process is running
            If hProcess1.ProcessName = ProgramName Then
                IsRunning = True
                If Memory1 = True Then
                    ' Bytes to MB: a working set of 524,288,000 bytes gives 500, which passes both
                    ' checks with limits 1 to 999999.
                    If hProcess1.WorkingSet64 / 1024 / 1024 < MemoryMin1 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess1.Kill()
                            Process.Start(Program1)
                        End If
                    End If
                    If hProcess1.WorkingSet64 / 1024 / 1024 > MemoryMax1 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess1.Kill()
                            Process.Start(Program1)
                        End If
                    End If
                End If
            End If
        Next
        ' Decided only after the full scan: any matching process, within limits or not, counts as
        ' running.
        If IsRunning = False Then
            If Reboot = True Then
                SystemBoot()
            Else
                Process.Start(Program1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks as Monitor1_Tick, using slot 2's path, memory flag and limits.
    ''' </summary>
    Private Sub Monitor2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Monitor2.Tick
        Dim hProcess2 As Process
        Dim ProgramName As String
        Dim IsRunning As Boolean = False
        If Program2 = "" Then
            Exit Sub
        End If
        ProgramName = Path.GetFileNameWithoutExtension(Program2)

        For Each hProcess2 In Process.GetProcesses
            'check to see if process is running
            If hProcess2.ProcessName = ProgramName Then
                IsRunning = True
                If Memory2 = True Then
                    If hProcess2.WorkingSet64 / 1024 / 1024 < MemoryMin2 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess2.Kill()
                            Process.Start(Program2)
                        End If
                    End If
                    If hProcess2.WorkingSet64 / 1024 / 1024 > MemoryMax2 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess2.Kill()
                            Process.Start(Program2)
                        End If
                    End If
                End If
            End If
        Next
        If IsRunning = False Then
            If Reboot = True Then
                SystemBoot()
            Else
                Process.Start(Program2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks as Monitor1_Tick, using slot 3's path, memory flag and limits.
    ''' </summary>
    Private Sub Monitor3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Monitor3.Tick
        Dim hProcess3 As Process
        Dim ProgramName As String
        Dim IsRunning As Boolean = False
        If Program3 = "" Then
            Exit Sub
        End If
        ProgramName = Path.GetFileNameWithoutExtension(Program3)

        For Each hProcess3 In Process.GetProcesses
            'check to see if process is running
            If hProcess3.ProcessName = ProgramName Then
                IsRunning = True
                If Memory3 = True Then
                    If hProcess3.WorkingSet64 / 1024 / 1024 < MemoryMin3 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess3.Kill()
                            Process.Start(Program3)
                        End If
                    End If
                    If hProcess3.WorkingSet64 / 1024 / 1024 > MemoryMax3 Then
                        If Reboot = True Then
                            SystemBoot()
                        Else
                            hProcess3.Kill()
                            Process.Start(Program3)
                        End If
                    End If
                End If
            End If
        Next
        If IsRunning = False Then
            If Reboot = True Then
                SystemBoot()
            Else
                Process.Start(Program3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the application when this timer fires; Load disables it only in the registered branch.
    ''' </summary>
    Private Sub Monitor4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Monitor4.Tick
        Application.Exit()
    End Sub
End Class
