''' <summary>
''' Holds four graph settings in memory, loads them from the current user's registry and saves them
''' back. Each property setter flags a change and raises events at once, unless a batch has
''' suspended events. RegReadAll and SetDefaults set the suspension first, assign every property,
''' and then call RaiseFlaggedEvents once. RegWriteAll writes a value only when it differs from what
''' a read of the registry returns. Only a change to the palette index also raises
''' ChangeRequiresArcMapRestart.
''' </summary>
Class Graphs

    Public Event PropertyChanged()
    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' While True, setters record pending flags without raising anything. RaiseFlaggedEvents resets
    ''' it to False.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    ''' <summary>
    ''' The pending flags build up across a batch, so each event fires at most once per batch.
    ''' </summary>
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean
    Private m_ro As RegistryFunctions

    Private m_lDefaultPaletteIndex As Integer
    Private m_sDefaultColorTable As String
    Private m_lBarColumnPieMaxDataPoints As Integer
    Private m_lMaxDataPoints As Integer

    ''' <summary>
    ''' These defaults serve SetDefaults and are also passed as the last argument of every registry
    ''' read.
    ''' </summary>
    Private Const m_cDFLT_DefaultPaletteIndex As Integer = 5
    Private Const m_cDFLT_DefaultColorTable As String = "13,9,10,11,12,13,14,1,2,3,4,5,6,8"
    Private Const m_cDFLT_BarColumnPieMaxDataPoints As Integer = 500
    Private Const m_cDFLT_MaxDataPoints As Integer = 3500


    Public Property BarColumnPieMaxDataPoints() As Integer
        Get
            BarColumnPieMaxDataPoints = m_lBarColumnPieMaxDataPoints
        End Get
        Set(ByVal lNewValue As Integer)
            ' Only a real change sets the flag, so assigning the current value raises no event.
            If Not m_lBarColumnPieMaxDataPoints = lNewValue Then
                m_lBarColumnPieMaxDataPoints = lNewValue
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then Call RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property DefaultColorTable() As String
        Get
            DefaultColorTable = m_sDefaultColorTable
        End Get
        Set(ByVal sNewValue As String)
            If m_sDefaultColorTable <> sNewValue Then
                m_sDefaultColorTable = sNewValue
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then Call RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property DefaultPaletteIndex() As ColorPalettes.PaletteIndexEnum
        Get
            DefaultPaletteIndex = m_lDefaultPaletteIndex
        End Get
        Set(ByVal lNewValue As ColorPalettes.PaletteIndexEnum)
            If Not m_lDefaultPaletteIndex = lNewValue Then
                m_lDefaultPaletteIndex = lNewValue
                m_bPropertyChanged = True
                ' Of the four settings, only this one marks a restart as needed.
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then Call RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property MaxDataPoints() As Integer
        Get
            MaxDataPoints = m_lMaxDataPoints
        End Get
        Set(ByVal lNewValue As Integer)
            If Not m_lMaxDataPoints = lNewValue Then
                m_lMaxDataPoints = lNewValue
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then Call RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        m_ro = New RegistryFunctions
        m_ro.RaiseWriteError = True
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        m_ro = Nothing
    End Sub


    ''' <summary>
    ''' Raises each pending event once, then clears both flags and lifts the suspension. Because it
    ''' always lifts the suspension, a batch must set m_bSuspendEvents before its assignments and
    ''' end with this call.
    ''' </summary>
    Private Sub RaiseFlaggedEvents()

        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bSuspendEvents = False
    End Sub


    Public Sub RegReadAll()

        ' This batches the four assignments. For example, if the stored palette index and
        ' MaxDataPoints differ from the current values, one PropertyChanged and one
        ' ChangeRequiresArcMapRestart follow, not two PropertyChanged.
        m_bSuspendEvents = True

        ' The key path includes LicenseInitializer.PRODUCT_VERSION, so each product version keeps
        ' its own settings. The stored value is converted with CInt before it reaches the
        ' enum-typed property.
        DefaultPaletteIndex = CInt(m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultPaletteIndex", m_cDFLT_DefaultPaletteIndex))
        DefaultColorTable = CStr(m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultColorTable", m_cDFLT_DefaultColorTable))
        BarColumnPieMaxDataPoints = CInt(m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "BarColumnPieMaxDataPoints", m_cDFLT_BarColumnPieMaxDataPoints))
        MaxDataPoints = CInt(m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "MaxDataPoints", m_cDFLT_MaxDataPoints))

        Call RaiseFlaggedEvents()

    End Sub

    ''' <summary>
    ''' Each value is compared with the read result for its key, which is given the default as its
    ''' last argument. For example, if MaxDataPoints is 3500 and that read returns 3500, nothing is
    ''' written. The palette index and the point limits are written as DWord values, and the color
    ''' table is written as a String.
    ''' </summary>
    Public Sub RegWriteAll()
        If DefaultPaletteIndex <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultPaletteIndex", m_cDFLT_DefaultPaletteIndex) Then
            m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultPaletteIndex", DefaultPaletteIndex, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        If DefaultColorTable <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultColorTable", m_cDFLT_DefaultColorTable) Then
            m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "DefaultColorTable", DefaultColorTable, Microsoft.Win32.RegistryValueKind.String)
        End If
        If BarColumnPieMaxDataPoints <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "BarColumnPieMaxDataPoints", m_cDFLT_BarColumnPieMaxDataPoints) Then
            m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "BarColumnPieMaxDataPoints", BarColumnPieMaxDataPoints, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        If MaxDataPoints <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "MaxDataPoints", m_cDFLT_MaxDataPoints) Then
            m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Graphs", "MaxDataPoints", MaxDataPoints, Microsoft.Win32.RegistryValueKind.DWord)
        End If

    End Sub


    ''' <summary>
    ''' Uses the same batch pattern as RegReadAll. If every property already holds its default, no
    ''' flag is set and no event is raised.
    ''' </summary>
    Public Sub SetDefaults()
        m_bSuspendEvents = True
        DefaultPaletteIndex = m_cDFLT_DefaultPaletteIndex
        DefaultColorTable = m_cDFLT_DefaultColorTable

        BarColumnPieMaxDataPoints = m_cDFLT_BarColumnPieMaxDataPoints
        MaxDataPoints = m_cDFLT_MaxDataPoints

        Call RaiseFlaggedEvents()
    End Sub


End Class
