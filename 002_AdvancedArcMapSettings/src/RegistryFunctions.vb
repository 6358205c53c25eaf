Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' Reads and writes the settings' registry values. A missing key or value reads as the default
''' given. A write that fails raises a SecurityException when RaiseWriteError is set, and is
''' ignored otherwise.
''' </summary>
Friend Class RegistryFunctions

    Public Property RaiseWriteError As Boolean

    Public Function ReadRegValue(ByVal Root As RegistryKey, ByVal SubKey As String, ByVal Name As String, ByVal [Default] As Object) As Object
        Using rk As RegistryKey = Root.OpenSubKey(SubKey)
            If rk Is Nothing Then Return [Default]
            Return rk.GetValue(Name, [Default])
        End Using
    End Function

    ''' <summary>
    ''' Booleans are stored as the numbers 0 and 1, so the result is 0 or 1.
    ''' </summary>
    Public Function ReadBoolRegValue(ByVal Root As RegistryKey, ByVal SubKey As String, ByVal Name As String, ByVal [Default] As Boolean) As Integer
        Return If(CBool(ReadRegValue(Root, SubKey, Name, [Default])), 1, 0)
    End Function

    ''' <summary>
    ''' Creates the key when it does not exist yet.
    ''' </summary>
    Public Sub WriteRegValue(ByVal Root As RegistryKey, ByVal SubKey As String, ByVal Name As String, ByVal Value As Object, ByVal Kind As RegistryValueKind)
        Try
            If Kind = RegistryValueKind.String Then Value = CStr(Value)
            If Kind = RegistryValueKind.DWord Then Value = CInt(Value)
            Using rk As RegistryKey = Root.CreateSubKey(SubKey)
                rk.SetValue(Name, Value, Kind)
            End Using
        Catch ex As Exception When RaiseWriteError
            Throw New Security.SecurityException(i18N.ResolveResString(960, "#1", Name, "#2", Root.Name & "\" & SubKey, "#3", ex.Message), ex)
        End Try
    End Sub

    Public Sub WriteBoolRegValue(ByVal Root As RegistryKey, ByVal SubKey As String, ByVal Name As String, ByVal Value As Boolean)
        WriteRegValue(Root, SubKey, Name, If(Value, 1, 0), RegistryValueKind.DWord)
    End Sub

    Public Shared Sub DelRegValue(ByVal Root As RegistryKey, ByVal SubKey As String, ByVal Name As String)
        Using rk As RegistryKey = Root.OpenSubKey(SubKey, True)
            If rk IsNot Nothing Then rk.DeleteValue(Name, False)
        End Using
    End Sub

End Class
