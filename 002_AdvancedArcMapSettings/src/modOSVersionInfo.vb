Option Strict Off
Option Explicit On

Module modOSVersionInfo

    ''' <summary>
    ''' True on Windows NT 6.0 (Vista) and later, where User Account Control exists.
    ''' </summary>
    Public Function IsWinVistaOrHigher() As Boolean
        With Environment.OSVersion
            Return .Platform = PlatformID.Win32NT And .Version.Major >= 6
        End With
    End Function

End Module
