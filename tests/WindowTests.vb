Imports Microsoft.Win32

''' <summary>The controls of the window.</summary>
Public Class WindowTests
    Inherits ProgramTest

    <Fact>
    Public Sub BrowsePicksTheProgramOfTheShownSlot()
        Dim Game = Monitored("browsegame")
        Run(Sub(Window)
                ' The path of the compiled program answers Browse's file dialog.
                FileAnswers.Enqueue(Game)
                Window.Button1.PerformClick()
                Assert.Equal(Game, Window.TextBox1.Text)
            End Sub)
        ' The window starts on slot 1 (CurMenu 1), so the chosen program goes to Program1.
        Assert.Equal(Game, Program1)
    End Sub

    <Fact>
    Public Sub ProgramButtonsShowEachSlotAndEditsGoToTheShownSlot()
        Dim Cfg = FullConfig()
        Run(Sub(Window)
                ' Opening through the menu makes Cfg the active config and enables Button3 and
                ' Button4, which a trial start leaves disabled. The edits are checked in Cfg
                ' afterwards.
                FileAnswers.Enqueue(Cfg)
                Window.OpenToolStripMenuItem.PerformClick()
                ' Button3 shows slot 2, Button4 slot 3 and Button2 slot 1. TextBox2 holds the
                ' memory minimum and TextBox3 the maximum.
                Window.Button3.PerformClick()
                Assert.Equal("/srv/b.exe", Window.TextBox1.Text)
                Assert.Equal("12", Window.TextBox2.Text)
                Window.TextBox4.Text = "250"
                Window.Button4.PerformClick()
                Assert.Equal("300", Window.TextBox4.Text)
                Assert.Equal("23", Window.TextBox3.Text)
                Window.Button2.PerformClick()
                Assert.Equal("100", Window.TextBox4.Text)
                ' The single message is the start notice, so switching slots shows no box.
                Assert.Single(Messages)
            End Sub, Cfg)
        Assert.Equal(250, Interval2)
        Assert.Equal("250", IO.File.ReadAllLines(Cfg)(10))
    End Sub

    <Fact>
    Public Sub IntervalAndLimitsTakeValuesInRangeAndResetOthers()
        Run(Sub(Window)
                ' The limit boxes stay disabled until CheckBox2, the memory check, is set.
                Assert.False(Window.TextBox2.Enabled)
                Window.CheckBox2.Checked = True
                Assert.True(Window.TextBox3.Enabled)
                ' Each box takes 1000000, the top of the range. Then 0, 1000001 and text that is
                ' not a number each bring back the box's previous value, with one message each.
                For Each Box In {Window.TextBox4, Window.TextBox2, Window.TextBox3}
                    Dim Reset = Box.Text
                    Box.Text = "1000000"
                    Assert.Equal("1000000", Box.Text)
                    For Each Wrong In {"0", "1000001", "many"}
                        Messages.Clear()
                        Box.Text = Wrong
                        Assert.Equal(Reset, Box.Text)
                        Assert.Equal("Please Select a Number in between 1 and 1000000", Messages.Single())
                    Next
                Next
                ' An interval of 30 gives 30000 ms, so the interval is in seconds.
                Window.TextBox4.Text = "30"
                Assert.Equal(30000, Window.Monitor1.Interval)
            End Sub)
        Assert.Equal(30, Interval1)
        ' After each wrong value the limits went back to their defaults, so the defaults are what
        ' is left.
        Assert.Equal(1, MemoryMin1)
        Assert.Equal(999999, MemoryMax1)
        Assert.True(Memory1)
    End Sub

    <Fact>
    Public Sub GlobalSettings()
        ' The start-with-Windows entry is kept under this Run key as "ServerLoader", with the
        ' program's path as its value.
        Dim Run_ = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Run(Sub(Window)
                Assert.True(Window.CheckBox1.Checked)
                Window.CheckBox1.Checked = False
                Assert.Single(Messages)
                Window.CheckBox1.Checked = True
                Assert.StartsWith("If you are running Windows XP", LastMessage())
                Assert.True(Reboot)
                Window.CheckBox4.Checked = False
                Assert.False(Minimized)
                Window.CheckBox5.Checked = True
                Assert.Equal(Reflection.Assembly.GetEntryAssembly().Location, Run_.GetValue("ServerLoader"))
                Window.CheckBox5.Checked = False
                Assert.Null(Run_.GetValue("ServerLoader"))
            End Sub, FullConfig())
    End Sub
End Class
