''' <summary>
''' The start of the program. It shows Form1 and, when a form asks through switchTo, shows another
''' form in that form's place. The program ends when the form shown last is closed.
''' </summary>
Public Class MyApplication
    Inherits ApplicationContext

    Public Enum MyForms
        form4
    End Enum

    Private WithEvents MainWindow As Form1

    ''' <summary>
    ''' The first argument is a config file to use for this run only.
    ''' </summary>
    Public Shared Sub Main(ByVal Args() As String)
        If Args.Length > 0 Then
            CommandArgs = Args(0)
        Else
            CommandArgs = ""
        End If
        Application.EnableVisualStyles()
        Application.Run(New MyApplication)
    End Sub

    Public Sub New()
        MainWindow = New Form1
        MainForm = MainWindow
        MainWindow.Show()
    End Sub

    Private Sub MainWindow_switchTo(ByVal sender As System.Windows.Forms.Form, ByVal formName As MyForms) Handles MainWindow.switchTo
        MainForm = New Form4
        MainForm.Show()
        sender.Close()
    End Sub
End Class
