' Stand-in for the Support functions of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6).
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Enum FormShowConstants
        Modeless = 0
        Modal = 1
    End Enum

    Public Enum LoadResConstants
        ResBitmap = 0
        ResIcon = 1
        ResCursor = 2
    End Enum

    Public Module Support
        Private m_fTwipsPerPixelX As Single
        Private m_fTwipsPerPixelY As Single

        ''' <summary>A twip is 1/1440 inch, so at 96 DPI a pixel is 15 twips.</summary>
        Public Function TwipsPerPixelX() As Single
            If m_fTwipsPerPixelX = 0 Then ReadDpi()
            Return m_fTwipsPerPixelX
        End Function

        Public Function TwipsPerPixelY() As Single
            If m_fTwipsPerPixelY = 0 Then ReadDpi()
            Return m_fTwipsPerPixelY
        End Function

        Private Sub ReadDpi()
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                m_fTwipsPerPixelX = 1440 / g.DpiX
                m_fTwipsPerPixelY = 1440 / g.DpiY
            End Using
        End Sub

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixelX()
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixelY()
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixelX()
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixelY()
        End Function

        ''' <summary>
        ''' This stub takes only Expression and Style and passes them straight to Strings.Format,
        ''' while the compatibility library's Format also accepts optional first-day-of-week and
        ''' first-week-of-year arguments.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As FormShowConstants = FormShowConstants.Modeless, Optional ByVal OwnerForm As Form = Nothing)
            If Modal = FormShowConstants.Modal Then
                Form.ShowDialog(OwnerForm)
            Else
                Form.Show(OwnerForm)
            End If
        End Sub

        ''' <summary>The text of list item Index, or "" when no item is at Index.</summary>
        Public Function GetItemString(ByVal List As ListControl, ByVal Index As Integer) As String
            Dim oItems As IList = If(TypeOf List Is ComboBox, DirectCast(List, ComboBox).Items, DirectCast(List, ListBox).Items)
            If Index < 0 Or Index >= oItems.Count Then Return ""
            Return List.GetItemText(oItems(Index))
        End Function

        ''' <summary>Reads resource ID (named by its number) from the calling program's resources.</summary>
        Public Function LoadResData(ByVal ID As Object, ByVal Type As Object) As Object
            Return FindResource(System.Reflection.Assembly.GetCallingAssembly(), CStr(ID))
        End Function

        Public Function LoadResPicture(ByVal ID As Object, ByVal Type As Object) As Object
            Dim o As Object = FindResource(System.Reflection.Assembly.GetCallingAssembly(), CStr(ID))
            If TypeOf o Is Byte() Then o = Image.FromStream(New System.IO.MemoryStream(DirectCast(o, Byte())))
            Return o
        End Function

        Private Function FindResource(ByVal oAssembly As System.Reflection.Assembly, ByVal sName As String) As Object
            For Each sRes As String In oAssembly.GetManifestResourceNames()
                If sRes.EndsWith(".resources") Then
                    Dim o As Object = New System.Resources.ResourceManager(sRes.Substring(0, sRes.Length - 10), oAssembly).GetObject(sName)
                    If o IsNot Nothing Then Return o
                End If
            Next
            Return Nothing
        End Function
    End Module

End Namespace
