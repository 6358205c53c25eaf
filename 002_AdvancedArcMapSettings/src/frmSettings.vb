' Declares the shared state of a Windows form: a tooltip, a registry helper object, two Boolean
' flags, a string of characters barred from paths, and three Win32 API imports.
Imports System.ComponentModel
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region

    '===========
    ' Constants
    '===========

    Private Const INVALID_PATH_CHARS As String = "*?""<>|;"
    '=========
    ' Classes
    '=========

    'Other objects
    Private m_ro As RegistryFunctions

    '=======================
    ' Private Module Levels
    '=======================

    Private m_bDontSetValues As Boolean
    Private m_bDontUpdateGraphsColorTableProperty As Boolean

    ''' <summary>
    ''' With no access modifier this Declare is Public; it asks COM to unload DLLs no longer in use.
    ''' </summary>
    Declare Function CoFreeUnusedLibraries Lib "ole32.dll" () As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' The ANSI form fills a caller-allocated buffer, and nSize carries its length in and the
    ''' written length out.
    ''' </summary>
    Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
End Class
