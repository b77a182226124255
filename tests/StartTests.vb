Imports System.IO

''' <summary>The start, and the config rules it rests on.</summary>
Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub ConfigOnCommandLineIsLoadedIntoSlot1AndItsProgramStarted()
        Dim Game = Monitored("startgame")
        ' Main puts start.cfg into CommandArgs, and its values are expected in slot 1. CheckBox3
        ' is slot 1's Start, and only Monitor1 runs because the other slots are empty.
        Run(Sub(Window)
                Assert.Equal(Game, Window.TextBox1.Text)
                Assert.True(Window.CheckBox3.Checked)
                Assert.Equal("60", Window.TextBox4.Text)
                Assert.True(Wait(Function() Running("startgame") = 1))
                Assert.True(Window.Monitor1.Enabled)
                Assert.False(Window.Monitor2.Enabled)
            End Sub, Config("start.cfg", Game, "60", Start:=True))
        ' A config given on the command line is used for this run only, so ServerLoader.sav still
        ' holds "X".
        Assert.Equal("X", Remembered())
    End Sub

    <Fact>
    Public Sub ZeroIntervalAndLimitLoadAsTheDefaults()
        ' Zeros in the interval and the memory minimum are expected to load as 3600 and 1, both in
        ' the boxes and in Settings.
        Run(Sub(Window)
                Assert.Equal("3600", Window.TextBox4.Text)
                Assert.Equal("1", Window.TextBox2.Text)
            End Sub, Config("zero.cfg", "", "0", MemoryMin:="0"))
        Assert.Equal(3600, Interval1)
        Assert.Equal(1, MemoryMin1)
    End Sub

    <Fact>
    Public Sub MissingRememberedConfigLeavesTheDefaults()
        File.WriteAllText(Path.Combine(Folder, "ServerLoader.sav"), Path.Combine(Folder, "gone.cfg"))
        Run(Sub(Window)
                Assert.Equal("", Window.TextBox1.Text)
                Assert.Equal("3600", Window.TextBox4.Text)
                Assert.Equal("999999", Window.TextBox3.Text)
                ' The one message is the shareware notice that each start shows, so a remembered
                ' config that is missing shows no error box.
                Assert.Single(Messages)
            End Sub)
    End Sub
End Class
