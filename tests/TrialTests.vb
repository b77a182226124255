Imports System.IO

''' <summary>The shareware trial and the registration.</summary>
Public Class TrialTests
    Inherits ProgramTest

    Private ReadOnly State As String = Path.Combine(Folder, "ServerLoader.reg")

    <Fact>
    Public Sub EachStartShowsTheNoticeCountsOneRunAndEndsAfter24Hours()
        Run(Sub(Window)
                Assert.StartsWith("You are running the shareware version", Messages(0))
                Assert.False(Window.Button3.Enabled)
                Assert.False(Window.Button4.Enabled)
                ' Monitor4's interval is cut to 100 ms so that the 24-hour limit ends the run at
                ' once.
                Window.Monitor4.Interval = 100
                Assert.True(Wait(Function() Window.IsDisposed))
            End Sub)
        ' Each start calls Times, which adds one run and saves it, so two starts leave "2".
        Assert.Equal("1", File.ReadAllLines(State)(0))
        Run(Sub(Window) Assert.NotNull(Window))
        Assert.Equal("2", File.ReadAllLines(State)(0))
    End Sub

    <Fact>
    Public Sub After50RunsTheRegistrationFormTakesTheWindowsPlace()
        ' RunsUsed of 50 equals TrialRuns, so CheckReg answers "die". switchTo then closes Form1
        ' and makes Form4 the main form, which is why Window is Nothing.
        File.WriteAllText(State, "50")
        Run(Sub(Window)
                Assert.Null(Window)
                Assert.Single(Application.OpenForms.OfType(Of Form4)())
            End Sub)
        Assert.Equal("To continue using ServerLoader you must purchase a copy", Messages.Single())
        ' The count stays at 50, so a start that ends in registration counts no run.
        Assert.Equal("50", File.ReadAllLines(State)(0))
    End Sub

    <Fact>
    Public Sub AWrongKeyIsRefusedAndNothingStored()
        Run(Sub(Window)
                Window.RegisterToolStripMenuItem.PerformClick()
                Dim Registration = Application.OpenForms.OfType(Of Form4)().Single()
                Assert.True(Window.IsDisposed)
                Registration.TextBox1.Text = "A User"
                ' 128 zero bytes are valid Base64, so FromBase64String succeeds and VerifyData is
                ' what refuses the key. Register then returns False before SaveState.
                Registration.TextBox2.Text = Convert.ToBase64String(New Byte(127) {})
                Registration.Button1.PerformClick()
            End Sub)
        Assert.StartsWith("The key does not match", LastMessage())
        ' The file holds only what Times saved at the start: the count 1 and the empty name and
        ' key.
        Assert.Equal({"1", "", ""}, File.ReadAllLines(State))
    End Sub
End Class
