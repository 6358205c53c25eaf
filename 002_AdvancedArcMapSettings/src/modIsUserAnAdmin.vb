Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Module modIsUserAnAdmin

    'Declare the function types from the API
    Private Structure [SID_IDENTIFIER_AUTHORITY]
        <VBFixedArray(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Dim Value() As Byte

        Public Sub Initialize()
            ReDim Value(6)
        End Sub
    End Structure

    Private Const SECURITY_NT_AUTHORITY As Integer = 5
    Private Const SECURITY_BUILTIN_DOMAIN_RID As Integer = &H20
    Private Const DOMAIN_ALIAS_RID_ADMINS As Integer = &H220

    Private Declare Function CheckTokenMembership Lib "advapi32.dll" (ByVal pTokenHandle As Integer, ByVal pSidToCheck As Integer, ByRef bIsMember As Boolean) As Integer

    Private Declare Function AllocateAndInitializeSid Lib "advapi32.dll" (ByRef pIdentifierAuthority As SID_IDENTIFIER_AUTHORITY, ByVal nSubAuthorityCount As Byte, ByVal nSubAuthority0 As Integer, ByVal nSubAuthority1 As Integer, ByVal nSubAuthority2 As Integer, ByVal nSubAuthority3 As Integer, ByVal nSubAuthority4 As Integer, ByVal nSubAuthority5 As Integer, ByVal nSubAuthority6 As Integer, ByVal nSubAuthority7 As Integer, ByRef lpPSid As Integer) As Integer

    Private Declare Sub FreeSid Lib "advapi32.dll" (ByRef pSid As Integer)

    'First, we check to see if the function exists on the system before calling it
    'To do this, we need to load the libraries and get the function's address

    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer
    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer

    ''' <summary>
    ''' Loads the DLL only to look up the export, then frees it. Returns False when the DLL cannot
    ''' be loaded or does not export the name.
    ''' </summary>
    Private Function IsFunctionAvailable(ByVal functionName As String, ByVal dllName As String) As Boolean

        'load the DLL library
        Dim h As Integer = LoadLibrary(dllName)
        Dim address As Integer
        ' address keeps its default of 0 when LoadLibrary fails, so the result below is False
        ' without calling GetProcAddress.
        If h <> 0 Then

            'get the function address
            address = GetProcAddress(h, functionName)

            'free the library
            FreeLibrary(h)

        End If

        ' A zero address means the function is not available.
        IsFunctionAvailable = (address <> 0)

    End Function

    ''' <summary>
    ''' True when the user's token is a member of the built-in Administrators group. Where the
    ''' system has no CheckTokenMembership, the user counts as no administrator.
    ''' </summary>
    Public Function IsUserAnAdmin() As Boolean
        Dim NtAuthority As SID_IDENTIFIER_AUTHORITY
        Dim AdministratorsGroup As Integer
        Dim bIsMember As Boolean

        If Not IsFunctionAvailable("CheckTokenMembership", "advapi32.dll") Then Return False

        NtAuthority.Initialize()
        NtAuthority.Value(5) = SECURITY_NT_AUTHORITY
        If AllocateAndInitializeSid(NtAuthority, 2, SECURITY_BUILTIN_DOMAIN_RID, DOMAIN_ALIAS_RID_ADMINS, 0, 0, 0, 0, 0, 0, AdministratorsGroup) <> 0 Then
            If CheckTokenMembership(0, AdministratorsGroup, bIsMember) = 0 Then bIsMember = False
            FreeSid(AdministratorsGroup)
        End If
        IsUserAnAdmin = bIsMember

    End Function

End Module
