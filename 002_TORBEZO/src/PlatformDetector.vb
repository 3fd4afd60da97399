''' <summary>
''' Tells on which platform the program runs, as the Platform enum names it.
''' </summary>
Public Class PlatformDetector
    Public Shared Function GetPlatform() As Platform
        Select Case Environment.OSVersion.Platform
            Case PlatformID.WinCE
                Return Platform.WindowsCE
            Case PlatformID.Win32NT
                Return Platform.Win32NT
            Case PlatformID.Win32S
                Return Platform.Win32S
            Case PlatformID.Win32Windows
                Return Platform.Win32Windows
            Case Else
                Return Platform.Unknown
        End Select
    End Function
End Class
