Imports System.IO

''' <summary>
''' The shareware licence. Its state is kept in ServerLoader.reg beside the program: the runs used
''' and, once registered, the name and key. A key is the vendor's RSA signature of the name, and
''' only the public half of the vendor's key pair is here, so keys are checked but never made.
''' </summary>
Public Module Security
    Private Const StateFile As String = "ServerLoader.reg"
    Private Const TrialRuns As Integer = 50
    Private Const VendorKey As String = "<RSAKeyValue><Modulus>sx3Al2lHFgwHP9WT6y644SsTLc1EvRVLNjDCqO48rctaCHuM9ejYnW5qZApgZu+amachB3LQo/GW5kMgtsDq88mTWJ7rUBCotfnPy+udbMAglbinJhv3OvxPcwLSj9MdYubVKITiA6CWzKXzW+4zBEJny0TFCfXLfQK1uKScZWs=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Private RunsUsed As Integer
    Private UserName As String
    Private UserKey As String

    ''' <summary>
    ''' Reads the state. With no file, no runs are used and the copy is not registered.
    ''' </summary>
    Public Sub FileInfo()
        RunsUsed = 0
        UserName = ""
        UserKey = ""
        If File.Exists(StateFile) Then
            Dim Lines() As String = File.ReadAllLines(StateFile)
            RunsUsed = Lines(0)
            If Lines.Length > 2 Then
                UserName = Lines(1)
                UserKey = Lines(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' "True" for a registered copy, "die" once the trial runs are used up, else "False".
    ''' </summary>
    Public Function CheckReg() As String
        If KeyFits(UserName, UserKey) Then
            Return "True"
        ElseIf RunsUsed >= TrialRuns Then
            Return "die"
        End If
        Return "False"
    End Function

    ''' <summary>
    ''' Counts this run.
    ''' </summary>
    Public Sub Times()
        RunsUsed = RunsUsed + 1
        SaveState()
    End Sub

    Public Function GetInfo() As String
        Return UserName
    End Function

    ''' <summary>
    ''' Stores the name and key when the key fits the name. A wrong key stores nothing.
    ''' </summary>
    Public Function Register(ByVal Name As String, ByVal Key As String) As Boolean
        If Not KeyFits(Name, Key) Then
            Return False
        End If
        UserName = Name
        UserKey = Key
        SaveState()
        Return True
    End Function

    Private Function KeyFits(ByVal Name As String, ByVal Key As String) As Boolean
        If Name = "" Or Key = "" Then
            Return False
        End If
        Try
            Using Rsa As New System.Security.Cryptography.RSACryptoServiceProvider
                Rsa.FromXmlString(VendorKey)
                Return Rsa.VerifyData(System.Text.Encoding.UTF8.GetBytes(Name), "SHA256", Convert.FromBase64String(Key))
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub SaveState()
        File.WriteAllLines(StateFile, New String() {RunsUsed, UserName, UserKey})
    End Sub
End Module
