Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's resources (Resources.resx): its picture and the string table.
    ''' </summary>
    <HideModuleName()> Friend Module Resources

        Private m_oResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If m_oResourceManager Is Nothing Then m_oResourceManager = New Global.System.Resources.ResourceManager("AdvancedArcMapSettings.Resources", GetType(Resources).Assembly)
                Return m_oResourceManager
            End Get
        End Property

        Friend ReadOnly Property ArcMapSettings() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArcMapSettings"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
