Imports System.IO

''' <summary>Job 1: the start, and the config rules it rests on.</summary>
<Collection("Program")>
Public Class StartTests
    Public Sub New()
        Fresh()
    End Sub

    <Fact>
    Public Sub ConfigOnCommandLineIsLoadedIntoSlot1AndItsProgramStarted()
        Dim Game = Monitored("startgame")
        Dim Cfg = Config("start.cfg", "False", "False", "False", Game, "", "", "True", "False", "False",
                         "60", "3600", "3600", "False", "False", "False", "1", "1", "1", "999999", "999999", "999999")
        Run(Sub(Window)
                Assert.Equal(Game, Window.TextBox1.Text)
                Assert.True(Window.CheckBox3.Checked)
                Assert.Equal("60", Window.TextBox4.Text)
                Assert.True(Wait(Function() Running("startgame") = 1))
                Assert.True(Window.Monitor1.Enabled)
                Assert.False(Window.Monitor2.Enabled)
            End Sub, Cfg)
        Assert.Equal("X", File.ReadAllText(Path.Combine(Folder, "ServerLoader.sav")).Trim())
        Assert.True(File.Exists(Path.Combine(Folder, "ServerLoader.chm")))
    End Sub
End Class
