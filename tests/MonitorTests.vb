Imports System.IO

''' <summary>Monitoring, the reboot and the tray.</summary>
Public Class MonitorTests
    Inherits ProgramTest

    <Fact>
    Public Sub AStoppedProgramIsStartedAgainAtTheNextTick()
        ' Monitored compiles a program that pauses until it is killed. Fresh kills any copy of it
        ' that is left after the test.
        Dim Game = Monitored("my.server")
        Run(Sub(Window)
                Assert.True(Wait(Function() Running("my.server") = 1))
                ' The 2-second wait spans more than one tick of the 1-second interval. It checks
                ' that a program already running is not started a second time.
                Assert.False(Wait(Function() Running("my.server") > 1, 2))
                Process.GetProcessesByName("my.server").Single().Kill()
                Assert.True(Wait(Function() Running("my.server") = 1))
            End Sub, Config("watch.cfg", Game, "1"))
    End Sub

    <Fact>
    Public Sub AProgramBelowItsMemoryMinimumIsKilledAndStartedAnew()
        Dim Game = Monitored("smallgame")
        ' This copy starts before the program, so the first tick finds it running. With a minimum
        ' of 1000, the test expects this idle program to fall below the limit, be killed
        ' (First.HasExited) and be started again once.
        Dim First = Process.Start(Game)
        Run(Sub(Window)
                Assert.True(Wait(Function() First.HasExited AndAlso Running("smallgame") = 1))
            End Sub, Config("memory.cfg", Game, "1", Memory:=True, MemoryMin:="1000"))
    End Sub

    <Fact>
    Public Sub WithRebootOnAStoppedProgramRebootsAndStartsNoCopy()
        Dim Game = Monitored("rebootgame")
        Dim Log = Path.Combine(Folder, "reboot.log")
        Run(Sub(Window)
                Assert.True(Wait(Function() File.Exists(Log)))
                ' With Reboot set, a stopped program leads to the reboot and not to a restart, so
                ' no copy runs.
                Assert.Equal(0, Running("rebootgame"))
            End Sub, Config("reboot.cfg", Game, "1", Reboot:=True))
        ' The test expects the reboot request to be logged as its first line, as the call name and
        ' its flags.
        Assert.Equal("ExitWindowsEx flags 7", File.ReadAllLines(Log)(0))
    End Sub

    <Fact>
    Public Sub MinimizedToTheTrayItKeepsMonitoringAndOpenRestores()
        Dim Game = Monitored("traygame")
        Run(Sub(Window)
                ' Minimizing is expected to hide the window and show TrayIcon, while the monitor
                ' still starts the program.
                Window.WindowState = FormWindowState.Minimized
                Assert.True(Wait(Function() Not Window.Visible))
                Assert.True(Window.TrayIcon.Visible)
                Assert.True(Wait(Function() Running("traygame") = 1))
                ' This item is on the tray menu, which is separate from File > Open
                ' (OpenToolStripMenuItem). It is expected to restore the window and hide the icon.
                Window.OpenToolStripMenuItem1.PerformClick()
                Assert.True(Wait(Function() Window.Visible AndAlso Window.WindowState = FormWindowState.Normal))
                Assert.False(Window.TrayIcon.Visible)
            End Sub, Config("tray.cfg", Game, "1"))
    End Sub
End Class
