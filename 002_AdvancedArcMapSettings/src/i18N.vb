Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module i18N

' FILE:		 i18N.bas
' CONTENTS:	Miscellaneous routines to provide support for international
'           applications.

Public Const rrsNewLine As String = "|" 'use a single rrsnewline character in resource strings
'                                         anywhere you want to put word wrap
Public Const rrsMacro0 As String = "#0"
Public Const rrsMacro1 As String = "#1"
Public Const rrsMacro2 As String = "#2"
Public Const rrsMacro3 As String = "#3"
Public Const rrsMacro4 As String = "#4"
Public Const rrsMacro5 As String = "#5"
Public Const rrsMacro6 As String = "#6"
Public Const rrsMacro7 As String = "#7"
Public Const rrsMacro8 As String = "#8"
Public Const rrsMacro9 As String = "#9"

'Gets binary resource data from the app

Public Function GetResData(ByVal ID As Object, ByVal DataType As Integer) As Byte()
    GetResData = CType(VB6.Support.LoadResData(ID, DataType), Byte())
End Function
'Gets a picture resource from the app (bmp, cur, gif, ico, jpg or wmf)

Public Function GetResPicture(ByVal ID As Object, ByVal ResourceType As VB6.LoadResConstants) As System.Drawing.Image
    GetResPicture = CType(VB6.Support.LoadResPicture(ID, ResourceType), System.Drawing.Image)
End Function
'Saves and restores the most recent error information'

Private Function SaveErrObject(Optional ByVal Restore As Boolean = False) As Boolean
    Static sTheDescription As String
    Static lTheHelpContext As Integer
    Static sTheHelpfile As String
    Static lTheNumber As Integer
    Dim objErr As ErrObject
    Dim bCleared As Boolean
    objErr = Err()
    If Restore Then
        ' Restoring with nothing saved clears any current error, so a save/restore pair leaves Err
        ' as it was at save time.
        If lTheNumber <> 0 Then
            objErr.Description = sTheDescription
            objErr.HelpContext = lTheHelpContext
            objErr.HelpFile = sTheHelpfile
            objErr.Number = lTheNumber
        Else
            Err().Clear()
        End If
        bCleared = True
        SaveErrObject = (lTheNumber <> 0)
    Else
        If Err().Number <> 0 Then
            sTheDescription = Err().Description
            lTheHelpContext = objErr.HelpContext
            sTheHelpfile = objErr.HelpFile
            lTheNumber = Err().Number
            bCleared = False
            SaveErrObject = True
        Else
            ' Saving while no error is set discards any earlier saved error.
            bCleared = True
        End If
    End If
    objErr = Nothing
    If bCleared Then
        sTheDescription = ""
        lTheHelpContext = 0
        sTheHelpfile = ""
        lTheNumber = 0
    End If
End Function

Private Structure CHARSETINFO
    Dim ciCharset As Integer
    Dim ciACP As Integer
    Dim fs As FONTSIGNATURE
    Public Sub Initialize()
        fs.Initialize()
    End Sub
End Structure
Private Structure FONTSIGNATURE
    <VBFixedArray(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Dim fsUsb() As Integer
    <VBFixedArray(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Dim fsCsb() As Integer
    Public Sub Initialize()
        ReDim fsUsb(4)
        ReDim fsCsb(2)
    End Sub
End Structure
Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
Private Declare Function GetThreadLocale Lib "kernel32" () As Integer
Private Declare Function TranslateCharsetInfo Lib "gdi32" (ByRef lpSrc As Integer, ByRef lpcs As CHARSETINFO, ByVal dwFlags As Integer) As Integer


''' <summary>
''' Returns an all-zero CHARSETINFO when either the locale or the charset lookup fails.
''' </summary>
Private Function ChsFromLocale(ByVal LocaleID As Integer) As CHARSETINFO
    Dim TextInfo As CHARSETINFO  ' to hold character set information required
    'for this control
    Dim Dummy As String = New String(Chr(0), 10)     ' a dummy string for holding text info from c call
    Dim RetVal As Integer        ' return value from c call
    Dim TempCharset As Integer   ' helper variable
    Dim TempInfo As CHARSETINFO

    'get ansi codepage
    RetVal = GetLocaleInfo(LocaleID, &H1004, Dummy, Len(Dummy))

    'if get locale returned a value then we can get the charset
    If RetVal > 0 Then
        ' The returned count includes the terminating null. For example, "1252" returns 5 and Left
        ' takes 4 characters.
        TempCharset = CInt(Val(Left(Dummy, RetVal - 1)))
        'this probably wouldn't fail, but just in case
        If TranslateCharsetInfo(TempCharset, TempInfo, &H2) <> 0 Then
            TextInfo = TempInfo

        End If
    End If
    ChsFromLocale = TextInfo

End Function

'Ids of the string table entries that the code names
Public Enum StrRes
    ColorRamps = 7300
End Enum

'Gets a string from the program's string table; a "|" in it becomes a line break

Public Function GetResString(ByVal ID As Integer) As String
    Dim s As String = My.Resources.ResourceManager.GetString(CStr(ID))
    ' An id missing from the table gives an empty string.
    If s Is Nothing Then Return ""
    Return Replace(s, rrsNewLine, vbCrLf)
End Function

''' <summary>
''' Gets string ID and replaces each macro with the value that follows it, for example
''' ResolveResString(951, "#1", "Refresh rate", "#2", "1", "#3", "1000").
''' </summary>
Public Function ResolveResString(ByVal ID As Integer, ByVal ParamArray varReplacements() As String) As String
    Dim s As String = GetResString(ID)
    Dim i As Integer
    For i = 0 To UBound(varReplacements) - 1 Step 2
        s = Replace(s, varReplacements(i), varReplacements(i + 1))
    Next i
    Return s
End Function

''' <summary>
''' Makes a caption fit to be quoted in a message: removes the access key markers (unless
''' KeepAmpersands), turns line breaks into spaces and, with RemoveColons, drops the colons.
''' For example "&amp;Refresh rate:" gives "Refresh rate".
''' </summary>
Public Function RemoveSpecialCharacters(ByVal Text As String, ByVal KeepAmpersands As Boolean, ByVal RemoveColons As Boolean) As String
    If Not KeepAmpersands Then Text = Replace(Replace(Replace(Text, "&&", ChrW(1)), "&", ""), ChrW(1), "&")
    Text = Replace(Replace(Text, vbCrLf, " "), rrsNewLine, " ")
    If RemoveColons Then Text = Replace(Text, ":", "")
    Return Trim(Text)
End Function

''' <summary>
''' Gives Ctl and its child controls fonts of character set CharSet; 0 takes the character set of
''' the thread's locale (GetThreadLocale, GetLocaleInfo and TranslateCharsetInfo).
''' </summary>
Public Sub SetProperFonts(ByVal Ctl As Control, ByVal CharSet As Integer)
    If CharSet = 0 Then CharSet = ChsFromLocale(GetThreadLocale()).ciCharset
    If Ctl.Font.GdiCharSet <> CharSet Then
        Ctl.Font = New Font(Ctl.Font.FontFamily, Ctl.Font.Size, Ctl.Font.Style, Ctl.Font.Unit, CByte(CharSet))
    End If
    Dim c As Control
    For Each c In Ctl.Controls
        SetProperFonts(c, CharSet)
    Next c
End Sub

''' <summary>
''' Replaces the text of each control whose Tag holds a string id with that string, and each
''' tooltip that holds an id with its string. Recurse also does the controls inside containers.
''' </summary>
Public Sub LoadResStrings(ByVal Ctl As Control, ByVal ToolTip As ToolTip, ByVal Recurse As Boolean)
    Dim c As Control
    For Each c In Ctl.Controls
        If TypeOf c.Tag Is String AndAlso IsNumeric(c.Tag) Then c.Text = GetResString(CInt(c.Tag))
        If ToolTip IsNot Nothing AndAlso IsNumeric(ToolTip.GetToolTip(c)) Then ToolTip.SetToolTip(c, GetResString(CInt(ToolTip.GetToolTip(c))))
        If Recurse Then LoadResStrings(c, ToolTip, True)
    Next c
End Sub

End Module
