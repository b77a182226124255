Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from a fresh trial and leaves no monitored program running.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Public Sub New()
        Fresh()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Fresh()
    End Sub
End Class

''' <summary>
''' Starts the program through MyApplication.Main, runs a test's steps inside its message loop, and
''' answers the message boxes and file dialogs that it shows, as a user would.
''' </summary>
Module Driver
    ''' <summary>The folder of Template.exe, which Form1_Load makes current.</summary>
    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    ''' <summary>The text of each message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The file names that the next file dialogs are answered with; Nothing cancels.</summary>
    Public ReadOnly FileAnswers As New Queue(Of String)
    ''' <summary>Each setting's starting value.</summary>
    Public ReadOnly Defaults As Dictionary(Of FieldInfo, Object) = GetType(Settings).GetFields().ToDictionary(Function(f) f, Function(f) f.GetValue(Nothing))
    Private ReadOnly Started As New List(Of String)
    Private WithEvents Answerer As New Timer With {.Interval = 50}

    ''' <summary>
    ''' A fresh trial: no files of an earlier run, every setting at its starting value, and no
    ''' monitored program still running.
    ''' </summary>
    Public Sub Fresh()
        For Each Name In {"ServerLoader.reg", "ServerLoader.sav", "ServerLoader.chm", "reboot.log"}
            File.Delete(Path.Combine(Folder, Name))
        Next
        For Each Setting In Defaults
            Setting.Key.SetValue(Nothing, Setting.Value)
        Next
        For Each Name In Started
            For Each Copy In Process.GetProcessesByName(Name)
                Copy.Kill()
            Next
        Next
        Messages.Clear()
        FileAnswers.Clear()
    End Sub

    ''' <summary>
    ''' Calls MyApplication.Main with Args and, once the start is over, Steps with the main window
    ''' (Nothing when the program did not keep it). The forms still open then are disposed.
    ''' </summary>
    Public Sub Run(ByVal Steps As Action(Of Form1), ByVal ParamArray Args() As String)
        Dim Failure As Exception = Nothing
        Dim Script As New Timer With {.Interval = 20}
        AddHandler Script.Tick,
            Sub()
                Dim Open = Application.OpenForms.Cast(Of Form)().Where(Function(f) Not f.IsDisposed).ToList()
                Dim Window = Open.OfType(Of Form1)().FirstOrDefault()
                If Open.Any(Function(f) f.Modal) OrElse (Window IsNot Nothing AndAlso Not Window.Popup) Then
                    Exit Sub
                End If
                Script.Stop()
                Try
                    Steps(Window)
                Catch ex As Exception
                    Failure = ex
                End Try
                For Each StillOpen In Application.OpenForms.Cast(Of Form)().ToList()
                    StillOpen.Dispose()
                Next
            End Sub
        Script.Start()
        Answerer.Start()
        MyApplication.Main(Args)
        Answerer.Stop()
        Script.Dispose()
        If Failure IsNot Nothing Then
            Throw New Exception(Failure.Message, Failure)
        End If
    End Sub

    ''' <summary>Lets the program run until Condition holds, for at most Seconds.</summary>
    Public Function Wait(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 10) As Boolean
        Dim Until = Date.Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Date.Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Condition()
    End Function

    ''' <summary>The text of the last message box shown.</summary>
    Public Function LastMessage() As String
        Return Messages.LastOrDefault()
    End Function

    ''' <summary>
    ''' Writes a config file of 21 lines, in the order that SaveSettings writes them, with Program
    ''' in slot 1 and the other slots empty.
    ''' </summary>
    Public Function Config(ByVal Name As String, ByVal Program As String, Optional ByVal Interval As String = "3600",
                           Optional ByVal Start As Boolean = False, Optional ByVal Reboot As Boolean = False,
                           Optional ByVal Memory As Boolean = False, Optional ByVal MemoryMin As String = "1") As String
        Dim FullName = Path.Combine(Folder, Name)
        File.WriteAllLines(FullName, New String() {Reboot, "False", "False", Program, "", "", Start, "False", "False",
                                      Interval, "3600", "3600", Memory, "False", "False",
                                      MemoryMin, "1", "1", "999999", "999999", "999999"})
        Return FullName
    End Function

    ''' <summary>A config with a value other than the default in each of the 21 settings.</summary>
    Public ReadOnly Full As String() = {"True", "True", "True", "/srv/a.exe", "/srv/b.exe", "/srv/c.exe", "True", "True", "True",
                                        "100", "200", "300", "True", "True", "True", "11", "12", "13", "21", "22", "23"}

    Public Function FullConfig() As String
        Dim FullName = Path.Combine(Folder, "full.cfg")
        File.WriteAllLines(FullName, Full)
        Return FullName
    End Function

    Public Function Remembered() As String
        Return File.ReadAllText(Path.Combine(Folder, "ServerLoader.sav")).Trim()
    End Function

    ''' <summary>
    ''' A native program named Name.exe that runs until it is killed, for the program to monitor.
    ''' </summary>
    Public Function Monitored(ByVal Name As String) As String
        Dim Source = Path.Combine(Folder, "stays.c")
        Dim Target = Path.Combine(Folder, Name & ".exe")
        File.WriteAllText(Source, "#include <unistd.h>" & vbLf & "int main(void) { for (;;) pause(); }" & vbLf)
        Process.Start("gcc", "-o """ & Target & """ """ & Source & """").WaitForExit()
        Started.Add(Name)
        Return Target
    End Function

    Public Function Running(ByVal Name As String) As Integer
        Return Process.GetProcessesByName(Name).Length
    End Function

    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each Shown In Application.OpenForms.Cast(Of Form)().ToList()
            If Shown.GetType().Name = "MessageBoxForm" Then
                Messages.Add(Shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Shown))
                Shown.Close()
            ElseIf Shown.GetType().Name = "DialogForm" Then
                Dim Answer As String = Nothing
                If FileAnswers.Count > 0 Then
                    Answer = FileAnswers.Dequeue()
                End If
                Dim Buttons = Shown.Controls.OfType(Of Button)()
                If Answer Is Nothing Then
                    Buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                Else
                    Shown.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Answer
                    Buttons.First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                End If
            End If
        Next
    End Sub
End Module
