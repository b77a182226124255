Imports System.IO

''' <summary>The About and File menus.</summary>
Public Class MenuTests
    Inherits ProgramTest

    ''' <summary>
    ''' Main gets no arguments here, so the window opens on its defaults. The Answerer timer records
    ''' the text of each message box it closes, so LastMessage holds the version box, with a vbCr
    ''' between the name and the version.
    ''' </summary>
    <Fact>
    Public Sub VersionShowsTheNameAndVersion()
        Run(Sub(Window) Window.VersionToolStripMenuItem.PerformClick())
        Assert.StartsWith("ServerLoader" & vbCr & "Version 1.00", LastMessage())
    End Sub

    <Fact>
    Public Sub TheHelpExtractedAtStartIsTheEmbeddedHelp()
        ' Fresh deleted ServerLoader.chm before this run, so the file compared below can only have
        ' been written by this start.
        Run(Sub(Window) Assert.NotNull(Window))
        Dim Embedded As New MemoryStream
        GetType(Form1).Assembly.GetManifestResourceStream("Template.ServerLoader.chm").CopyTo(Embedded)
        ' The comparison is byte for byte, so any change to the bytes while extracting the help
        ' fails the test.
        Assert.Equal(Embedded.ToArray(), File.ReadAllBytes(Path.Combine(Folder, "ServerLoader.chm")))
    End Sub

    <Fact>
    Public Sub NewSavesResetsEverySettingAndForgetsTheConfig()
        ' FullConfig gives each of the 21 settings a value other than its default, so the reset
        ' shows on every one of them.
        Dim Cfg = FullConfig()
        Dim Second = Path.Combine(Folder, "second.cfg")
        Run(Sub(Window)
                Window.TextBox4.Text = "150"
                Window.NewToolStripMenuItem.PerformClick()
                Assert.Equal("New File Created", LastMessage())
                ' ConfigName and CommandArgs are left out. Main has set CommandArgs to Cfg, and
                ' after New ConfigName is expected to be "X", which differs from its starting
                ' value of Nothing.
                For Each Setting In Defaults.Where(Function(d) d.Key.Name <> "ConfigName" AndAlso d.Key.Name <> "CommandArgs")
                    Assert.Equal(Setting.Value, Setting.Key.GetValue(Nothing))
                Next
                Assert.Equal("", Window.TextBox1.Text)
                Assert.Equal("3600", Window.TextBox4.Text)
                Assert.False(Window.CheckBox5.Checked)
                ' "X" in ServerLoader.sav is the remembered value for no chosen config.
                Assert.Equal("X", Remembered())
                FileAnswers.Enqueue(Second)
                Window.NewToolStripMenuItem.PerformClick()
            End Sub, Cfg)
        Assert.Equal("150", File.ReadAllLines(Cfg)(9))
        Assert.Equal("3600", File.ReadAllLines(Second)(9))
        Assert.Equal("X", Remembered())
    End Sub

    <Fact>
    Public Sub OpenLoadsAConfigThatSaveAsWritesBackWhole()
        Dim Cfg = FullConfig()
        Dim Copy = Path.Combine(Folder, "copy.cfg")
        Run(Sub(Window)
                ' The two Nothing answers cancel both dialogs of the first Open, and no config is
                ' taken. The second Open cancels the first dialog and then opens Cfg.
                FileAnswers.Enqueue(Nothing)
                FileAnswers.Enqueue(Nothing)
                Window.OpenToolStripMenuItem.PerformClick()
                Assert.Equal("X", Remembered())
                FileAnswers.Enqueue(Nothing)
                FileAnswers.Enqueue(Cfg)
                Window.OpenToolStripMenuItem.PerformClick()
                Assert.Equal(Cfg, Remembered())
                Assert.Equal("/srv/a.exe", Window.TextBox1.Text)
                Assert.True(Window.Button3.Enabled)
                FileAnswers.Enqueue(Copy)
                Window.SaveAsToolStripMenuItem.PerformClick()
                Assert.Equal(Copy, Remembered())
            End Sub)
        ' Full is exactly what FullConfig wrote, so Save As must write all 21 lines back in the
        ' same order.
        Assert.Equal(Full, File.ReadAllLines(Copy))
    End Sub

    <Fact>
    Public Sub ExitAsksForAFileSavesAndEnds()
        Dim Saved = Path.Combine(Folder, "exit.cfg")
        Run(Sub(Window)
                Window.TextBox4.Text = "60"
                ' No config is chosen, so Exit is expected to ask for a file. Saved answers it,
                ' and then the window must close.
                FileAnswers.Enqueue(Saved)
                Window.ExitToolStripMenuItem.PerformClick()
                Assert.True(Wait(Function() Window.IsDisposed))
            End Sub)
        Assert.Equal("60", File.ReadAllLines(Saved)(9))
        Assert.Equal(Saved, Remembered())
    End Sub
End Class
