Option Strict Off
Option Explicit On

Imports System.Drawing
Imports ESRI.ArcGIS.Display

Friend Class ColorSelectors
    Private m_oColor As IColor

    ''' <summary>
    ''' RGB_Renamed and FormatColor dereference m_oColor, so it must not be set to Nothing.
    ''' </summary>
    Public Property Color() As IColor
        Get
            Return m_oColor
        End Get
        Set(value As IColor)
            m_oColor = value
        End Set
    End Property

    Public Property RGB_Renamed() As System.Drawing.Color
        Get
            ' OLE colour values keep red in the low byte (0x00BBGGRR), the same order as
            ' IColor.RGB, so 255 maps to pure red.
            Return ColorTranslator.FromOle(m_oColor.RGB)
        End Get
        Set(value As System.Drawing.Color)
            m_oColor.RGB = ColorTranslator.ToOle(value)
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        m_oColor = New ESRI.ArcGIS.Display.RgbColor
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        m_oColor = Nothing
    End Sub

    Public Function BrowseColor(Optional ByVal hWnd As Integer = 0) As IColor
        Dim pColorBrowser As ESRI.ArcGIS.Framework.IColorBrowser
        'Display the ColorBrowser on the screen and set its initial color
        pColorBrowser = New ESRI.ArcGIS.Framework.ColorBrowser
        With pColorBrowser
            .Color = m_oColor
            ' On cancel, m_oColor keeps its earlier value and Nothing is returned.
            If (.DoModal(hWnd)) Then
                'assign the returned color (same as change and return)
                m_oColor = .Color
                BrowseColor = m_oColor
            Else
                BrowseColor = Nothing
            End If
        End With
    End Function

    Public Enum FormatColorEnum
        BGR_Hex__BBGGRR_ = 0
        RGB_Decimal__RRR_GGG_BBB_ = 1
    End Enum

    Public Function FormatColor(ByVal Format_Renamed As FormatColorEnum) As String
        ' ----------------------------------------------------------------
        ' Function: FormatColor
        ' Purpose:  Convert RGB value to specified string format
        ' Returns:   STRING of requested color format
        ' ----------------------------------------------------------------
        Dim oColor As ESRI.ArcGIS.Display.IRgbColor
        Dim sHex As String

        Select Case Format_Renamed

            Case FormatColorEnum.BGR_Hex__BBGGRR_

                'find length of hex-color string
                sHex = Hex(m_oColor.RGB)
                ' Values wider than 24 bits, such as Hex(-1) = "FFFFFFFF", are cut to their low
                ' six digits, giving "FFFFFF".
                If Len(sHex) > 6 Then
                    'more than 6 digits returned - truncate from left end
                    FormatColor = Right(sHex, 6)
                Else
                    ' Pure red (RGB 255) gives Hex "FF", padded to "0000FF", which is BBGGRR
                    ' order.
                    FormatColor = ZeroPad(sHex, 6) 'need six digits, pad on left with zeroes
                End If

            Case FormatColorEnum.RGB_Decimal__RRR_GGG_BBB_

                ' Copying into a new RgbColor exposes Red, Green and Blue whatever IColor kind
                ' m_oColor holds, and leaves m_oColor unchanged.
                oColor = New ESRI.ArcGIS.Display.RgbColor
                oColor.RGB = m_oColor.RGB
                ' Gives space-separated decimals, for example "255 0 0".
                FormatColor = oColor.Red & " " & oColor.Green & " " & oColor.Blue

        End Select
    End Function

    Public Function SelectColor(Optional ByVal hWnd As Integer = 0) As IColor
        Dim pColorSelector As ESRI.ArcGIS.Framework.IColorSelector
        'Display the ColorSelector on the screen and set its initial color
        pColorSelector = New ESRI.ArcGIS.Framework.ColorSelector
        With pColorSelector
            .Color = m_oColor
            If (.DoModal(hWnd)) Then
                'assign the returned color (same as change and return)
                m_oColor = .Color
                SelectColor = m_oColor
            Else
                SelectColor = Nothing
            End If
        End With
    End Function

    Private Function ZeroPad(ByVal Number As Object, ByVal Length As Byte, Optional ByVal ToTheRight As Boolean = False) As String
        Number = CStr(Number)
        ' Input already at or beyond Length comes back unchanged.
        If Length - Len(Number) > 0 Then
            If ToTheRight Then
                ZeroPad = Number & New String("0"c, Length - Len(Number))
            Else
                ZeroPad = New String("0"c, Length - Len(Number)) & Number
            End If
        Else
            ZeroPad = CStr(Number)
        End If
    End Function

End Class
