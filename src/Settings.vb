''' <summary>
''' The settings that Form1 shares. SaveSettings and OpenSettings keep them in a config file, and
''' the starting values are the defaults that File > New sets.
''' </summary>
Public Module Settings
    ''' <summary>The slot shown in the window, 1 to 3.</summary>
    Public CurMenu As Integer = 1
    ''' <summary>The path of the active config, or "X" when none has been chosen.</summary>
    Public ConfigName As String
    ''' <summary>A config named on the command line, or "" when there is none.</summary>
    Public CommandArgs As String = ""
    Public Reboot As Boolean = False
    Public Minimized As Boolean = False

    Public Program1 As String = ""
    Public Start1 As Boolean = False
    Public Interval1 As Integer = 3600
    Public Memory1 As Boolean = False
    Public MemoryMin1 As Integer = 1
    Public MemoryMax1 As Integer = 999999

    Public Program2 As String = ""
    Public Start2 As Boolean = False
    Public Interval2 As Integer = 3600
    Public Memory2 As Boolean = False
    Public MemoryMin2 As Integer = 1
    Public MemoryMax2 As Integer = 999999

    Public Program3 As String = ""
    Public Start3 As Boolean = False
    Public Interval3 As Integer = 3600
    Public Memory3 As Boolean = False
    Public MemoryMin3 As Integer = 1
    Public MemoryMax3 As Integer = 999999
End Module
